/*
 * Reasons a certificate creation request can fail, with values 0 to 2.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum CreateCertificateFailure
    {
        OldNotDeliveredToAllDevices,
        TimespanBetweenRenewals,
        InProgress
    }
}
