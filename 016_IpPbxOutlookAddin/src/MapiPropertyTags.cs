/*
 * Holds MAPI property tags written as proptag schema URLs, one constant per contact, phone, fax,
 * sender or transport property. Each value is the SchemaUrl prefix followed by an eight-digit
 * hexadecimal tag, whose last four digits give the MAPI property type.
 */
namespace IpPbxOutlookAddin
{
    public static class MapiPropertyTags
    {
        /// <summary>
        /// Every other constant repeats this prefix as a literal instead of concatenating it, so
        /// editing it here leaves them unchanged; because these are const, callers compile the
        /// values in and need rebuilding after a change.
        /// </summary>
        public const string SchemaUrl = @"http://schemas.microsoft.com/mapi/proptag/";
        /// <summary>
        /// The trailing 001F is the MAPI Unicode string type, shared by this and the other name,
        /// address, phone and fax tags here.
        /// </summary>
        public const string DisplayName = @"http://schemas.microsoft.com/mapi/proptag/0x3001001F";
        public const string CompanyName = @"http://schemas.microsoft.com/mapi/proptag/0x3A16001F";
        public const string DepartmentName = @"http://schemas.microsoft.com/mapi/proptag/0x3A18001F";
        public const string EMailAddress = @"http://schemas.microsoft.com/mapi/proptag/0x39FE001F";
        /// <summary>
        /// Hex digits are lower case in some tags and upper case in others, so string comparisons
        /// between tags must not assume one case.
        /// </summary>
        public const string BusinessTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a08001f";
        public const string Business2TelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a1b001f";
        public const string HomeTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a09001f";
        public const string Home2TelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a2f001f";
        public const string MobileTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a1c001f";
        public const string PrimaryFaxNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3A23001F";
        public const string BusinessFaxNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3A24001F";
        public const string HomeFaxNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3A25001F";
        public const string SenderName = @"http://schemas.microsoft.com/mapi/proptag/0x0C1A001F";
        public const string IsdnNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a2d001f";
        public const string CompanyMainPhoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a57001f";
        public const string PrimaryTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a1a001f";
        public const string CallbackTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a02001f";
        public const string CarTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a1e001f";
        public const string OtherTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a1f001f";
        public const string PagerTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a21001f";
        public const string RadioTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a1d001f";
        public const string AssistantTelephoneNumber = @"http://schemas.microsoft.com/mapi/proptag/0x3a2e001f";
        /// <summary>
        /// Unlike the others, this ends in 001E, the MAPI 8-bit string type, rather than 001F.
        /// </summary>
        public const string TransportMessageHeaders = @"http://schemas.microsoft.com/mapi/proptag/0x007D001E";
        /// <summary>
        /// The 0102 suffix is the MAPI binary type, so this property holds bytes rather than a
        /// string.
        /// </summary>
        public const string EmsmdbSectionUid = @"http://schemas.microsoft.com/mapi/proptag/0x3D150102";
    }
}
