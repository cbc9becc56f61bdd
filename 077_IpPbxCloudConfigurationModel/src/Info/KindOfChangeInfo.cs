using System.Collections.Generic;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Represents a key value pair that shows which setting was changed.
    /// </summary>
    public class KindOfChangeInfo
    {
        /// <summary>
        ///     Gets or sets the enum value properties of the kind of change
        /// </summary>
        public int KindOfChange { get; set; }

        /// <summary>
        ///     Gets or sets the internal name of the kind of change
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        ///     Gets or sets the display names of the kind of change
        /// </summary>
        public Dictionary<string, string> DisplayNames { get; set; }
    }
}
