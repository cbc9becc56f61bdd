/*
 * Kind of login id: IpPbxSrv or UaCstaSrv, with IpPbxSrv as the default.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum LoginIdType
    {
        IpPbxSrv,
        UaCstaSrv
    }
}
