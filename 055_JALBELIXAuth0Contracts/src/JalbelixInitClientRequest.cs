/*
 * Carries the domain, client id and scope that InitClient receives, and any of them may be null.
 */
using System.ServiceModel;

namespace JALBELIX.Auth0.Contracts
{
    [DataContractFormatAttribute()]
    public class JalbelixInitClientRequest
    {
        public string? Domain { get; set; }
        public string? ClientId { get; set; }
        
        public string? Scope { get; set; }
    }
}
