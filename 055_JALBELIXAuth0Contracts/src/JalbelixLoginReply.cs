/*
 * Reply to Login that holds tokens, expiration and account identity on success, or an error code
 * and description when IsError is set.
 */
using System.ServiceModel;

namespace JALBELIX.Auth0.Contracts
{
    [DataContractFormatAttribute()]
    public class JalbelixLoginReply
    {
        public string? AccessToken { get; set; }
        public string? IdToken { get; set; }
        public string? AccessTokenExpiration { get; set; }

        public string? IdentityName { get; set; }
        public string? AccountId { get; set; }
        public string? UserName { get; set; }
        /// <summary>
        /// False until a failure is reported, so a reply that nobody sets reads as success.
        /// </summary>
        public bool IsError { get; set; } = false;
        public string? Error { get; set; }
        public string? ErrorDescription { get; set; }
    }
}
