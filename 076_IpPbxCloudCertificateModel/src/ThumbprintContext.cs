/*
 * Pairs a user id with a certificate thumbprint string and checks both attributes on demand
 * through Validate.
 */
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Certificate.Model {
	public class ThumbprintContext {
		[Required]
		public int UserId { get; set; }

		[Required]
		public string Thumbprint { get; set; }

		public void Validate() {
			var context = new ValidationContext(this);
			// Throws ValidationException on the first failing attribute, for example a null or
			// empty Thumbprint.
			Validator.ValidateObject(this, context, true);
		}
	}
}
