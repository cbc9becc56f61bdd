using System.ComponentModel.DataAnnotations;
using System.Linq;

namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Represents the phone Key tables we have in phone_buttons db.
    /// </summary>
    public class UserDlsPhoneKey
    {
        /// <summary>
        ///     Gets or sets phone key id
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets device reference id ( mac .. manufacturer .. )
        /// </summary>
        public int DeviceId { get; set; }

        /// <summary>
        ///     Gets or sets a number / index of physical key on the phone.
        /// </summary>
        public int KeyModule { get; set; }

        /// <summary>
        ///     A unique key index，typically a physical key position + phone side index
        ///     In this case, the physical key position can be expressed as the relative position on the same side ( KeyModule ).
        ///     
        /// </summary>
        public int KeyIndex { get; set; }

        /// <summary>
        ///     A phone key function
        /// </summary>
        public PhoneKeyFunction Function { get; set; }

        /// <summary>
        ///     Gets or sets phone key display name
        /// </summary>
        public string Label { get; set; }
        
        /// <summary>
        ///     Gets or sets a number of speed dial candidate, ranging from 1 - 9999 / or -1.
        ///     
        ///     It should be non-negative if and only if KeyFunction = SpeedDial.
        /// </summary>
        public int? SpeedDialIndex { get; set; }

        /// <summary>
        ///     Gets or sets key timestamp - DB optimistic concurrency
        /// </summary>
        [Timestamp]
        public byte[] Timestamp { get; set; }
    }
}
