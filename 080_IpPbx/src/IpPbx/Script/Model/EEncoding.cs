namespace IpPbx.Script.Model
{
    /// <summary>
    /// The text encodings available for serialization
    /// </summary>
    public enum EEncoding
    {
        /// <summary>
        /// UTF-16 little endian
        /// </summary>
        Unicode = 0,
        /// <summary>
        /// UTF-16 big endian
        /// </summary>
        BigEndianUnicode = 1,
        /// <summary>
        /// UTF-7
        /// </summary>
        UTF7 = 2,
        /// <summary>
        /// UTF-8
        /// </summary>
        UTF8 = 3,
        /// <summary>
        /// UTF-32
        /// </summary>
        UTF32 = 4
    }
}
