/*
 * Login request that names the account, the identity connection to use and whether to prompt or
 * stay silent.
 */
using System.ServiceModel;
using JALBELIX.Auth0.Contracts;

namespace JALBELIX.Auth0.Contracts
{
    [DataContractFormatAttribute()]
    public class JalbelixLoginRequest
    {
        public string? AccountId { get; set; }
        public Connection Connection { get; set; }
        public LoginMode LoginMode { get; set; }
    }

    public enum Connection
    {
        /// <summary>
        /// Last is 0, so a request that never sets Connection carries Last.
        /// </summary>
        Last,
        UsernamePasswordAuthentication,
        GoogleOauth2,
        Twitter,
        Facebook,
        Github,
        Windowslive
    }

    public enum LoginMode
    {
        Default,
        Prompt,
        Silent
    }
}
