namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Represents the fax setting template
    /// </summary>
    public class UserFaxSettingsReadOnly
    {
        /// <summary>
        ///     Gets or sets the user id
        /// </summary>
        public int UserID { get; set; }

        /// <summary>
        ///     Gets or sets the office phone number.
        /// </summary>
        public string PhoneNumber { get; set; }

        /// <summary>
        ///     Gets or sets the fax number.
        /// </summary>
        public string FaxNumber { get; set; }

        /// <summary>
        ///     Gets or sets the company of the target.
        /// </summary>
        public string Company { get; set; }

        /// <summary>
        ///     Gets or sets the email of the target.
        /// </summary>
        public string EMailAddr { get; set; }

        /// <summary>
        ///     Gets or sets the department of the target.
        /// </summary>
        public string Department { get; set; }

        /// <summary>
        ///     Gets or sets the target adress
        /// </summary>
        public string Address { get; set; }

        /// <summary>
        ///     Gets or sets a sending company name ( Fax station ID).
        /// </summary>
        public string FaxStationID { get; set; }

        /// <summary>
        ///     Gets or sets the cover page name.
        /// </summary>
        public string CoverPageFile { get; set; }
    }
}
