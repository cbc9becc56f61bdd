/*
 * Defines the WCF contract for an Auth0 client process: a version query, client initialization,
 * login, removal of a cached account and shutdown. Each operation exchanges the message types from
 * the imported JALBELIX namespace.
 */
using JALBELIX.Auth0.Contracts;
using System.ServiceModel;
using System.Threading.Tasks;

namespace Jalbelix.Auth0.Contracts
{
    /// <summary>
    /// EncryptAndSign is set here and again on every operation, so the binding must be able to
    /// encrypt and sign messages.
    /// </summary>
    [ServiceContract(ProtectionLevel = System.Net.Security.ProtectionLevel.EncryptAndSign)]
    public interface IAuth0ClientApp
    {
        [OperationContract(ProtectionLevel = System.Net.Security.ProtectionLevel.EncryptAndSign)]
        Task<JalbelixVersionInfo> GetVersionInfo();

        [OperationContract(ProtectionLevel = System.Net.Security.ProtectionLevel.EncryptAndSign)]
        Task<bool> InitClient(JalbelixInitClientRequest request);

        [OperationContract(ProtectionLevel = System.Net.Security.ProtectionLevel.EncryptAndSign)]
        Task<JalbelixLoginReply> Login(JalbelixLoginRequest request);

        [OperationContract(ProtectionLevel = System.Net.Security.ProtectionLevel.EncryptAndSign)]
        Task<bool> RemoveFromCache(JalbelixRemoveFromCacheRequest request);

        [OperationContract(ProtectionLevel = System.Net.Security.ProtectionLevel.EncryptAndSign)]
        void Shutdown();
    }
}
