/*
 * Holds one device entry's SIP credentials for a user and tenant, with the password hash stored as
 * Base64. Validate enforces the MaxLength limits, SipPasswordHashHex re-decodes the stored hash
 * into lowercase hex on every read, and Clone returns a shallow copy.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Text;

namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Represents the sip credentials of the user in base64 digest form.
    /// </summary>
    public class SipCredentials
    {
        // =====================================================
        // Validate the object against the data annotations
        // =====================================================
        public void Validate()
        {
            var context = new ValidationContext(this);

            // True makes every attribute on every property count; the first violation throws a
            // ValidationException.
            Validator.ValidateObject(this, context, true);
        }

        public int EntryID { get; set; }

        public DeviceConfigType DeviceConfigType { get; set; }

        [MaxLength(128, ErrorMessage = "Device id must be 128 characters or less")]
        public string DeviceID { get; set; }

        public int TenantID { get; set; }

        [MaxLength(256, ErrorMessage = "Sip user id must be 256 characters or less")]
        public string SIPUserID { get; set; }

        [MaxLength(256, ErrorMessage = "Sip user name must be 256 characters or less")]
        public string SIPUserName { get; set; }

        public string SipPasswordHash { get; set; }

        public int UserID { get; set; }

        /// <summary>
        /// Computed on each get and never stored; for a hash of "AQI=" the bytes 0x01 and 0x02 give
        /// "0102".
        /// </summary>
        public string SipPasswordHashHex
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(this.SipPasswordHash))
                {
                    // Throws FormatException if the stored value is not valid Base64.
                    byte[] bytes = Convert.FromBase64String(this.SipPasswordHash);

                    // Each byte becomes two hex digits, so capacity is preset to twice the byte
                    // count.
                    StringBuilder sb = new StringBuilder(bytes.Length * 2);

                    foreach (byte b in bytes)
                    {
                        sb.AppendFormat("{0:x2}", b);
                    }

                    return sb.ToString();
                }
                else
                {
                    // A null, empty or whitespace-only hash yields an empty string instead of a
                    // decoding error.
                    return string.Empty;
                }
            }
        }

        public SipCredentials Clone()
        {
            // Shallow copy: value fields are duplicated and the string properties refer to the
            // same immutable instances.
            return (SipCredentials)this.MemberwiseClone();
        }
    }
}
