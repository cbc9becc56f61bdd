/*
 * Groups the server-wide settings of a configuration: SIP device authentication, the internal
 * number range and encryption mode, password and login policy, remote access with master and
 * standby endpoints, and SMTP mail delivery. The constructor fills in the defaults, and Equals
 * compares every property in declaration order. Like the metadata, it stands outside IpPbxBase, so
 * there is no Id, and two instances with the same values are equal.
 */
using Newtonsoft.Json;
using System;
using static IpPbx.CPE.ConfigurationPlanner.Shared.Models.IpPbxBase;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxServerProperties : IEquatable<IpPbxServerProperties>
    {
        // authentication properties

        public bool   IsSipDeviceAuthenticationEnabled { get; set; }
        /// <summary>
        /// Left null by the constructor, while the authentication flag above it defaults to true.
        /// </summary>
        public string SipDeviceDefaultRealm { get; set; }

        // server properties

        public string LowestInternalNumber { get; set; }
        /// <summary>
        /// The bounds are strings, so Equals compares text: "100" and "0100" differ. Nothing here
        /// checks that the lowest is below the highest.
        /// </summary>
        public string HighestInternalNumber { get; set; }
        /// <summary>
        /// EncryptionMode comes from IpPbxBase through the using static directive; the default here
        /// is Preferred.
        /// </summary>
        public EncryptionMode ModeOfEncryption { get; set; }

        public bool IsStrongPasswordPolicyEnabled { get; set; }
        public bool IsInitialPasswordExpirationEnabled { get; set; }
        /// <summary>
        /// Set to 0 explicitly, which is the same as the int default.
        /// </summary>
        public int  MaximumFailedLoginAttempts { get; set; }

        public bool IsRemoteAccessEnabled { get; set; }

        /// <summary>
        /// The addresses stay null until set, while each port already has a default, so a fresh
        /// instance has ports without hosts.
        /// </summary>
        public string AuthenticationMasterServerAddress { get; set; }
        public string AuthenticationStandbyServerAddress { get; set; }
        public string RemoteConnecterMasterServerAddress { get; set; }
        public string RemoteConnecterStandbyServerAddress { get; set; }

        /// <summary>
        /// Master and standby share one default port per service: 9101 for authentication and 16203
        /// for the remote connector.
        /// </summary>
        public int AuthenticationMasterServerPort { get; set; }
        public int AuthenticationStandbyServerPort { get; set; }
        public int RemoteConnecterMasterServerPort { get; set; }
        public int RemoteConnecterStandbyServerPort { get; set; }

        // email properties

        public string SmtpServerAddress { get; set; }
        public int    SmtpServerPort { get; set; }
        public string SmtpSenderAddress { get; set; }

        public bool IsSmtpSslEnabled { get; set; }
        public bool IsSmtpAuthenticationEnabled { get; set; }
        public string SmtpUserName { get; set; }
        /// <summary>
        /// The SMTP credentials take part in Equals, so a change to the password alone makes two
        /// instances unequal.
        /// </summary>
        public string SmtpPassword { get; set; }

        public IpPbxServerProperties()
        {
            IsSipDeviceAuthenticationEnabled = true;

            LowestInternalNumber = "100";
            HighestInternalNumber = "999";
            ModeOfEncryption = EncryptionMode.Preferred;

            IsStrongPasswordPolicyEnabled = true;
            IsInitialPasswordExpirationEnabled = true;
            MaximumFailedLoginAttempts = 0;

            AuthenticationMasterServerPort = 9101;
            AuthenticationStandbyServerPort = 9101;
            RemoteConnecterMasterServerPort = 16203;
            RemoteConnecterStandbyServerPort = 16203;

            // The default SMTP port is 25.
            SmtpServerPort = 25;
        }

        /// <summary>
        /// Compares all 24 properties and returns false at the first mismatch; other must not be
        /// null. A new property must be added here as well, or two instances that differ only in it
        /// will still compare equal.
        /// </summary>
        public bool Equals(IpPbxServerProperties other)
        {
            if (IsSipDeviceAuthenticationEnabled != other.IsSipDeviceAuthenticationEnabled) return false;
            if (SipDeviceDefaultRealm != other.SipDeviceDefaultRealm) return false;

            if (LowestInternalNumber != other.LowestInternalNumber) return false;
            if (HighestInternalNumber != other.HighestInternalNumber) return false;
            if (ModeOfEncryption != other.ModeOfEncryption) return false;

            if (IsStrongPasswordPolicyEnabled != other.IsStrongPasswordPolicyEnabled) return false;
            if (IsInitialPasswordExpirationEnabled != other.IsInitialPasswordExpirationEnabled) return false;
            if (MaximumFailedLoginAttempts != other.MaximumFailedLoginAttempts) return false;

            if (IsRemoteAccessEnabled != other.IsRemoteAccessEnabled) return false;

            if (AuthenticationMasterServerAddress != other.AuthenticationMasterServerAddress) return false;
            if (AuthenticationStandbyServerAddress != other.AuthenticationStandbyServerAddress) return false;
            if (RemoteConnecterMasterServerAddress != other.RemoteConnecterMasterServerAddress) return false;
            if (RemoteConnecterStandbyServerAddress != other.RemoteConnecterStandbyServerAddress) return false;

            if (AuthenticationMasterServerPort != other.AuthenticationMasterServerPort) return false;
            if (AuthenticationStandbyServerPort != other.AuthenticationStandbyServerPort) return false;
            if (RemoteConnecterMasterServerPort != other.RemoteConnecterMasterServerPort) return false;
            if (RemoteConnecterStandbyServerPort != other.RemoteConnecterStandbyServerPort) return false;

            if (SmtpServerAddress != other.SmtpServerAddress) return false;
            if (SmtpServerPort != other.SmtpServerPort) return false;
            if (SmtpSenderAddress != other.SmtpSenderAddress) return false;

            if (IsSmtpSslEnabled != other.IsSmtpSslEnabled) return false;
            if (IsSmtpAuthenticationEnabled != other.IsSmtpAuthenticationEnabled) return false;
            if (SmtpUserName != other.SmtpUserName) return false;
            if (SmtpPassword != other.SmtpPassword) return false;

            return true;
        }
    }
}
