/*
 * Represents a tenant record with mapping attributes: a key that the database generates, a
 * Timestamp row version for concurrency, and length rules on the text fields. The constructor
 * starts new tenants enabled and not system tenants. AnonymousName derives a fixed hex pseudonym
 * from the name and the reseller id.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    public class Tenant
    {
        #region Constructors and Destructors

        public Tenant()
        {
            // These defaults are set explicitly; a plain bool would otherwise start as false, and
            // Required on a bool is always satisfied.
            this.Enabled = true;
            this.SystemTenant = false;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// The database assigns the key on insert, so a value set before saving is not used as the
        /// key.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        public int TenantID { get; set; }

        /// <summary>
        /// The name must be between 3 and 100 characters, because both length attributes apply.
        /// </summary>
        [MinLength(3)]
        [Required]
        [MaxLength(100, ErrorMessage = "Tenant name must be 100 characters or less")]
        public string Name { get; set; }

        [MaxLength(255, ErrorMessage = "Tenant domain name must be 255 characters or less")]
        [Required]
        [MinLength(3)]
        public string DomainName { get; set; }

        [MaxLength(50, ErrorMessage = "Tenant client id must be 50 characters or less")]
        [MinLength(3)]
        [Required]
        public string ClientID { get; set; }

        [MaxLength(255, ErrorMessage = "Tenant AppUriId must be 255 characters or less")]
        [Required]
        [MinLength(3)]
        public string AppUriId { get; set; }

        /// <summary>
        /// The Timestamp attribute makes this a concurrency token: an update fails if the stored
        /// value has changed since the row was read.
        /// </summary>
        [Timestamp]
        public byte[] Timestamp { get; set; }

        [Required]
        public bool SystemTenant { get; set; }

        [Required]
        public bool ResellerTenant { get; set; }

        [Required]
        public bool Enabled { get; set; }

        public string DifferentialPassword { get; set; }

        public string AppPrincipalId { get; set; }

        public string SymmetricKey { get; set; }

        [Required]
        public int ResellerID { get; set; }

        /// <summary>
        /// Gets the anonymous name of the tenant.
        /// Read-Only - Never saved to or read from DB
        /// </summary>
        public string AnonymousName
        {
            get
            {
                // Uses PBKDF2 with the tenant name as password, the UTF-16 text "Reseller: {id}"
                // as salt and 3 iterations, so the same name and reseller always give the same
                // result, while changing either one changes it.
                var deriveBytes = new System.Security.Cryptography.Rfc2898DeriveBytes(
                    this.Name,
                    System.Text.Encoding.Unicode.GetBytes(string.Format("Reseller: {0}", this.ResellerID)),
                    3);
                // Ten derived bytes give 20 uppercase hex characters once the dashes are removed;
                // bytes 0A 1B print as "0A-1B" and then "0A1B".
                return BitConverter.ToString(deriveBytes.GetBytes(10)).Replace("-", string.Empty);
            }
        }
        #endregion

        /// <summary>
        /// Gets or sets MaxConferenceRooms
        /// </summary>
        public int? MaxConferenceRooms { get; set;}

        /// <summary>
        /// Gets or sets MinConferenceRooms
        /// </summary>
        public int? MinConferenceRooms { get; set;}
    }
}
