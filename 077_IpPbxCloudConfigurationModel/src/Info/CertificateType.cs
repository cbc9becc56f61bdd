/*
 * Kinds of connector tenant certificate: root, spare root, client and two server forms.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum CertificateType
    {
        ConnectorTenantRoot,
        ConnectorTenantServerWithPublicRoot,
        ConnectorTenantClient,
        ConnectorTenantServer,
        ConnectorTenantSpareRoot
    }
}
