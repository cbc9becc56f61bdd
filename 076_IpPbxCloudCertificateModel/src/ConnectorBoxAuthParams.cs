/*
 * Carries a MAC string and a connector box password whose format is set only by validation
 * attributes.
 */
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Certificate.Model {
	public class ConnectorBoxAuthParams {
		[Required]
		public string Mac { get; set; }

		[Required]
		[RegularExpression("^[a-zA-Z0-9]{8}$", ErrorMessage = "Password should contain 8 alphanumerical charachters")]
		public string Pwd { get; set; }
	}
}
