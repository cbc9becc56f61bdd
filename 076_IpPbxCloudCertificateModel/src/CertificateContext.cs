/*
 * Holds a user id and password for a certificate request; Validate checks the declared attributes
 * on demand.
 */
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Certificate.Model 
{
	public class CertificateContext
	{
		[Required]
		public int UserId { get; set; }

		[Required]
		public string Password { get; set; }

		public void Validate()
		{
			var context = new ValidationContext(this);
			// Passing true checks every attribute, not only Required, and a failure throws
			// ValidationException instead of returning results.
			Validator.ValidateObject(this, context, true);
		}
	}
}
