namespace IpPbx.Script.Model.Components.Parameters
{
    /// <summary>
    /// Values are explicit and not contiguous; DestinationBusy is 4 and Reject is 5 from the
    /// implicit sequence after 3, and Cancel is 6.
    /// </summary>
    public enum EPBXCallTermination
    {
        /// <summary>
        /// Normal clearing
        /// </summary>
        NormalCallClearing = 3,
        /// <summary>
        /// Busy
        /// </summary>
        DestinationBusy,
        /// <summary>
        /// Rejected
        /// </summary>
        Reject,
        /// <summary>
        /// Timeout
        /// </summary>
        NoAnswer = 9,
        /// <summary>
        /// Unknown Destination
        /// </summary>
        WrongNumber = 12,
        /// <summary>
        /// User canceled call
        /// </summary>
        Cancel = 6
    }
}
