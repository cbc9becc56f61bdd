/*
 * Builds the HTTPS base address of the CDS REST API from the server name and the configurable
 * platform, API type and version parts.
 */
namespace DorriNo.CdsApi
{
	public class CdsRestApiConfiguration
	{
		public string RestProxyPlatform { get; set; } = "IpPbx";
		public string RestProxyApiType { get; set; } = "Client";
		public string RestProxyVerMajor { get; set; } = "1";
		public string RestProxyVerMinor { get; set; } = "0";

		public string GetBaseUri(string pbxServer)
		{
			return $"https://{pbxServer}:9100/{RestProxyPlatform}/{RestProxyApiType}/v{RestProxyVerMajor}.{RestProxyVerMinor}/";
		}
	}
}
