using System.ComponentModel.DataAnnotations;
using IpPbx.Cloud.Configuration.Model.DataAnnotations;


namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    /// <summary>
    ///     Represents the required parameters to create a new reseller. 
    /// </summary>
    public class NewResellerParameters
    {
        /// <summary>
        ///     Gets or Sets the reseller name
        /// </summary>
        [MinLength(3)]
        [Required]
        [MaxLength(128, ErrorMessage = "Reseller name must be 128 characters or less")]
        public string Name { get; set; }
        
        /// <summary>
        ///     Gets or Sets the reseller domain name
        /// </summary>
        [Required]
        [MinLength(3)]
        [MaxLength(255, ErrorMessage = "Reseller domain name must be 255 characters or less")]
        public string DomainName { get; set; }
        
        /// <summary>
        ///     Gets or Sets the reseller email address
        /// </summary>
        [Required] 
        [MaxLength(255, ErrorMessage = "Reseller domain name must be 255 characters or less") ]
        [MinLength(3)]
        public string EMail { get; set; }

        /// <summary>
        ///     Gets or Sets the company name
        /// </summary>
        [MaxLength(255, ErrorMessage = "Reseller company name must be 255 characters or less")]
        public string CompanyName { get; set; }
        
        /// <summary>
        ///     Gets or Sets the contact name of the reseller
        /// </summary>
        [MaxLength(128, ErrorMessage = "Reseller contact name must be 128 characters or less")] 
        public string ContactName { get; set; }
        
        /// <summary>
        ///     Gets or Sets the reseller street
        /// </summary>
        [MaxLength(128,ErrorMessage = "Street must be 128 characters or less")]
        public string Street { get; set; }
        /// <summary>
        ///     Gets or Sets the reseller zip code
        /// </summary>
        [MaxLength(50, ErrorMessage = "ZIP code must be 50 characters or less")]
        public string ZipCode { get; set; }

        /// <summary>
        ///     Gets or Sets the reseller city
        /// </summary>
        [MaxLength(128, ErrorMessage = "City code must be 128 characters or less")]
        public string City { get; set; }
        
        /// <summary>
        ///     Gets or sets the country code
        /// </summary>
        [MaxLength(128, ErrorMessage = "Country code must be 128 characters or less")]
        public string Country { get; set; }
      
        /// <summary>
        ///     Gets or Sets the reseller's first administrator user name 
        /// </summary>
        [Required]
        [MaxLength(80, ErrorMessage = "The name must be 80 characters or less")]
        public string IpPbxAdminName { get; set; }

        /// <summary>
        ///     Gets or Sets the reseller's first administrator upn
        /// </summary>
        [MaxLength(150, ErrorMessage = "The unique principal name must be 150 characters or less")]
        [Required]
        [EmailAddress(ErrorMessage = "Unique principal name must be in match the email form. (e.g.: jane.doe@company.example")]
        public string IpPbxAdminUpn { get; set; }

        /// <summary>
        ///     Gets or Sets the reseller's first administrator password
        /// </summary>
        [MinLength(8)]
        [Required]
        [Password]
        [MaxLength(128, ErrorMessage = "Reseller Administrator Password must be 8-128 characters")]
        public string IpPbxAdminPassword { get; set; }

        /// <summary>
        ///     Gets or Sets the reseller's first administrator email address
        /// </summary>
        [MaxLength(128, ErrorMessage = "Email of the reseller administrator")]
        [EmailAddress]
        [MinLength(8)]
        public string IpPbxAdminEmail { get; set; }
        
        // =====================================================
        // Validate the object against the data annotations
        // =====================================================
        public void Validate()
        {
            // The context carries only the instance, with no service provider or items. Attributes
            // that need extra context get none.
            var context = new ValidationContext(this);

            // Every attribute is checked, not only Required. Required rejects null and empty
            // strings. MinLength, MaxLength and EmailAddress pass a null value, so CompanyName,
            // Street, IpPbxAdminEmail and the other fields without Required may be left unset. A
            // non-null IpPbxAdminEmail must still be 8 to 128 characters and email-shaped. The
            // name, domain and email need at least three characters, and the admin password at
            // least eight. The first failing property throws a ValidationException, and later
            // properties are not checked.
            Validator.ValidateObject(this, context, true);
        }
    }
}
