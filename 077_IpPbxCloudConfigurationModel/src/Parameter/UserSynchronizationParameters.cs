/*
 * Holds one user's data for synchronization and checks it against its attributes when Validate is
 * called.
 */
using System.ComponentModel.DataAnnotations;
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class UserSynchronizationParameters
    {
        [Required]
        public string SyncObjectId { get; set; }
        /// <summary>
        /// Required cannot fail on a non-nullable int, so a TenantId of 0 passes.
        /// </summary>
        [Required]
        public int TenantId { get; set; }
        [Required]
        public string Name { get; set; }
        [EmailAddress(ErrorMessage = "Unique principal nanme must be in match the email form. (e.g.: alex.sample@tenant.example")]
        [Required]
        public string UniquePrincipalName { get; set; }
        public string Comment { get; set; }
        public string VoiceMailAddress { get; set; }
        /// <summary>
        /// The attribute needs the whole value to match, so the pattern still anchors at the start
        /// even without ^. "+491234567890" passes and "491234567890" fails.
        /// </summary>
        [RegularExpression(@"[+][1-9][0-9]{6,15}$", ErrorMessage = "Mobile number must be in canonical form. (e.g.: +491234567890")]
        public string MobileNumber { get; set; }
        [RegularExpression(@"[+][1-9][0-9]{6,15}$", ErrorMessage = "Phone number must be in canonical form. (e.g.: +491234567890")]
        public string PhoneNumber { get; set; }
        /// <summary>
        /// Empty, or 1 to 5 digits with no leading zero: "204" passes and "0204" fails.
        /// </summary>
        [RegularExpression(@"^([1-9][0-9]{0,4})?$", ErrorMessage = "Extension must be a number with 1 to 5 digits or can be left blank.")]
        public string Extension { get; set; }
        /// <summary>
        /// Validates 
        /// </summary>
        public void Validate()
        {
            var context = new ValidationContext(this);
            // Passing true runs every attribute, not just Required, and throws a
            // ValidationException at the first failure.
            Validator.ValidateObject(this, context, true);

        }
    }
}
