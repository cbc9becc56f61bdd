using System;

namespace OEMSettings
{
    /// <summary>
    /// Each release is represented by its version and date.
    /// </summary>
    public class Release
    {
        public readonly Version Version;
        public readonly DateTime Date;
        /// <summary>
        /// Both fields are set only here, and a null version is stored unchecked.
        /// </summary>
        public Release(Version version, DateTime date)
        {
            Version = version;
            Date = date;
        }
    }

}
