/*
 * Holds the input for creating a tenant and checks it with DataAnnotations attributes. Callers
 * fill in the properties and then call Validate. Validate first replaces a zero
 * StartsWithUserCount with 20, then runs every property attribute and throws a ValidationException
 * at the first failure.
 */
using IpPbx.Cloud.Configuration.Model.DataAnnotations;
using System.ComponentModel.DataAnnotations;
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class NewTenantParameters
    {
        /// <summary>
        /// MaxLength and MinLength let null through, so only Required rejects a missing name;
        /// lengths are counted in characters.
        /// </summary>
        [MaxLength(100, ErrorMessage = "Tenant name must be 100 characters or less")]
        [MinLength(3)]
        [Required]
        public string Name { get; set; }
        public int ResellerId { get; set; }
        [MaxLength(255, ErrorMessage = "Tenant domain name must be 255 characters or less")]
        [Required]
        [MinLength(3)]
        [RegularExpression(@"^([a-zA-Z0-9]([a-zA-Z0-9\-]{0,61}[a-zA-Z0-9])?\.)+[a-zA-Z]{2,6}$",
             ErrorMessage = "DomainName format is invalid. (Umlauts are not supported)")]
        public string DomainName { get; set; }
        [Required]
        [MaxLength(50, ErrorMessage = "Tenant client id must be 50 characters or less")]
        [MinLength(3)]
        public string ClientID { get; set; }
        [Required]
        [MaxLength(255, ErrorMessage = "Tenant AppUriId must be 255 characters or less")]
        [MinLength(3)]
        public string AppUriId { get; set; }
        /// <summary>
        /// A bool is never null, so Required always passes here and false is accepted.
        /// </summary>
        [Required]
        public bool Enabled { get; set; }
        [Required]
        [Culture(ErrorMessage = "Culture is required in correct form")]
        public string Culture { get; set; }
        /// <summary>
        /// Accepts empty, null, or 1 to 3 digits with no leading zero: "49" passes, while "049" and
        /// "1234" fail.
        /// </summary>
        [RegularExpression(@"^([1-9][0-9]{0,2})?$", ErrorMessage = "CountryCallingCode must be between 1 and 5 digits or an empty string. Leading '0' is not allowed.")]
        public string CountryCallingCode { get; set; }
        [RegularExpression(@"^([0-9]{1,5})?$", ErrorMessage = "AreaCallingCode must be between 1 and 5 digits or an empty string.")]
        public string AreaCallingCode { get; set; }
        /// <summary>
        /// Exactly one digit, such as "0"; Required rejects null or empty.
        /// </summary>
        [RegularExpression(@"^[0-9]{1}$", ErrorMessage = "PublicAccessPrefix must be one digit." )]
        [Required]
        public string PublicAccessPrefix { get; set; }
        [RegularExpression(@"^([0-9]{1,3})?$", ErrorMessage = "LongDistanceCallPrefix must be between 1 and 3 digits or an empty string.")]
        public string LongDistanceCallPrefix { get; set; }
        [RegularExpression(@"^([0-9]{1,3})?$", ErrorMessage = "InternationalCallPrefix must be between 1 and 3 digits or an empty string.")]
        public string InternationalCallPrefix { get; set; }

        [Required(ErrorMessage = "The location name is required")]
        public string LocationName { get; set; }
        public string LocationDescription { get; set; }
        [TimeZoneId]
        public string LocationTimeZoneId { get; set; }
        [MaxLength(80, ErrorMessage = "The name must be 80 characters or less")]
        public string IpPbxAdminName { get; set; }
        [EmailAddress]
        public string IpPbxAdminEmail { get; set; }


        [EmailAddress(ErrorMessage = "Unique principal name must be in match the email form. (e.g.: alex.sample@tenant.example")]
        [MaxLength(150, ErrorMessage = "The unique principal name must be 150 characters or less")]
        public string IpPbxAdminUpn { get; set; }
        /// <summary>
        /// Together these attributes require 8 to 128 characters, and null or whitespace fails
        /// Required.
        /// </summary>
        [Required]
        [MaxLength(128, ErrorMessage = "Tenant Administrator Password must be 8-128 characters")]
        [MinLength(8)]
        public string IpPbxAdminPassword { get; set; }
        /// <summary>
        /// No attributes here, so any value, including null, passes validation.
        /// </summary>
        public string DifferentialPassword { get; set; }
        public string AppPrincipalId { get; set; }
        public string SymmetricKey { get; set; }
        public int StartsWithUserCount { get; set; }

        /// <summary>
        /// Validates 
        /// </summary>
        public void Validate()
        {
            // This runs before validation so that the default of 20 is in place; a negative count
            // is kept as given.
            if (StartsWithUserCount == 0)
            {
                StartsWithUserCount = 20;
            }
            var context = new ValidationContext(this);
            // Passing true checks every attribute, not just Required; with false the length and
            // format rules would be skipped.
            Validator.ValidateObject(this, context, true);

        }

    }
}
