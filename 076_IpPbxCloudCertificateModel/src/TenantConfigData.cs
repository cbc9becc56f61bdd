/*
 * Plain data holder for a tenant's settings with no validation or behaviour: tenant and user ids,
 * domain, URIs and connector details.
 */
namespace IpPbx.Cloud.Certificate.Model
{
	public class TenantConfigData {
		public int TenantId { get; set; }
		public int UserId { get; set; }
		public string ClientID { get; set; }
		public string TenantDomain { get; set; }
		public string AppUriId { get; set; }
		public string OnlineHelpUri { get; set; }
		public string ConnectorEndpoint { get; set; }
		/// <summary>
		/// Several ports can go with the single connector endpoint; the array is null until
		/// assigned.
		/// </summary>
		public int[] ConnectorPorts { get; set; }
		public string OemId { get; set; }
	}
}
