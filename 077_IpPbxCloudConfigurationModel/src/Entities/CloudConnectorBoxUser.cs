/*
 * Describes a user record whose data annotations Validate checks in one call, throwing a
 * ValidationException on the first failing rule.
 */
namespace IpPbx.Cloud.Configuration.Model.Entities
{
    using System.ComponentModel.DataAnnotations;

    public class CloudConnectorBoxUser
    {
        [Required]
        public int UserID { get; set; }

        [Required]
        public int TenantID { get; set; }

        [Required]
        [MaxLength(80, ErrorMessage = "User name must be 128 characters or less")]
        public string Name { get; set; }

        [Required]
        [EmailAddress]
        [MaxLength(150, ErrorMessage = "User upn must be 150 characters or less")]
        public string UniquePrincipalName { get; set; }

        /// <summary>
        /// Requires six hex pairs, separated either all by colons or all by hyphens, such as
        /// "00:1A:2b:3C:4d:5E"; RegularExpressionAttribute demands that the match cover the whole
        /// string.
        /// </summary>
        [Required]
        [MaxLength(20, ErrorMessage = "User mac address must be 20 characters or less")]
        [RegularExpression(@"((([a-f]|[0-9]|[A-F]){2}\:){5}([a-f]|[0-9]|[A-F]){2}\b)|((([a-f]|[0-9]|[A-F]){2}\-){5}([a-f]|[0-9]|[A-F]){2}\b)")]
        public string MacAddress { get; set; }

        public bool DeploymentPinRequired { get; set; }

        /// <summary>
        /// Validates this instance.
        /// </summary>
        /// <exception cref="ValidationException">Thrown if validation fails</exception>
        public void Validate()
        {
            var context = new ValidationContext(this);
            // Passing true makes the validator run every attribute (length, e-mail and pattern),
            // not only the Required checks.
            Validator.ValidateObject(this, context, true);
        }
    }
}
