namespace IpPbxOutlookAddin
{
    /// <summary>
    /// Contact status. This is also displayed in phone dialer form.
    /// </summary>
    public enum PhoneDialerFormStatus
    {
        /// <summary>
        /// The numeric values are fixed, so any code that stores or compares them keeps the same
        /// meaning.
        /// </summary>
        Unresolved = 0,
        ResolvedWithNumber = 1,
        ResolvedWithoutNumber = 2
    }
}
