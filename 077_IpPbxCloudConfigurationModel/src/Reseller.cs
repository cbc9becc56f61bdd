/*
 * Holds a reseller's ID, name, e-mail, company, contact and address fields, each limited by a
 * MaxLength attribute, plus a system-reseller flag. Validate checks the object against those
 * attributes and throws on the first violation.
 */
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Represents a single reseller
    /// </summary>
    public class Reseller
    {
        /// <summary>
        /// Empty parameterless constructor, so every property starts at its default: null strings,
        /// zero ID and false flag.
        /// </summary>
        public Reseller()
        {
           
        }

        public int ResellerID { get; set; }

        [MaxLength(128, ErrorMessage = "Reseller name must be 128 characters or less")]
        public string Name { get; set; }

        [MaxLength(255, ErrorMessage = "Reseller name must be 128 characters or less")]
        public string EMail { get; set; }

        [MaxLength(256, ErrorMessage = "Reseller email must be 256 characters or less")]
        public string CompanyName { get; set; }

        [MaxLength(128, ErrorMessage = "Reseller contact name must be 128 characters or less")]
        public string ContactName { get; set; }
        
        [MaxLength(128, ErrorMessage = "Reseller street must be 128 characters or less")]
        public string Street { get; set; }

        [MaxLength(50, ErrorMessage = "Reseller zip code must be 50 characters or less")]
        public string ZipCode { get; set; }

        [MaxLength(128, ErrorMessage = "Reseller city must be 128 characters or less")]
        public string City { get; set; }

        [MaxLength(128, ErrorMessage = "Reseller country must be 128 characters or less")]
        public string Country { get; set; }

        public bool SystemReseller { get; set; }

        // =====================================================
        // Validate the object against the data annotations
        // =====================================================
        public void Validate()
        {
            var context = new ValidationContext(this);

            // Passing true checks every validation attribute on every property, not only Required
            // ones, and throws a ValidationException at the first failure; null strings pass
            // MaxLength.
            Validator.ValidateObject(this, context, true);
        }
    }
}
