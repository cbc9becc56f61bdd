using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    /// <summary>
    /// One planned user: login, SIP, phone and codec settings and the user's internal numbers.
    /// </summary>
    public class IpPbxUser : IpPbxBase, IEquatable<IpPbxUser>
    {
        public string Description { get; set; }
        public bool IsEnabled { get; set; }
        public Guid LocationId { get; set; }
        public CallRightProfile CallRight { get; set; }
        public string EmailAddress { get; set; }

        public bool IsWindowsLoginEnabled { get; set; }
        public string WindowsAccountName { get; set; }
        public bool IsIpPbxLoginEnabled { get; set; }
        public bool IsIpPbxChangePasswordEnabled { get; set; }
        public string IpPbxPassword { get; set; }

        public bool IsAutoPhoneLoginEnabled { get; set; }
        public string PhoneMac { get; set; }
        public string PhonePin { get; set; }

        public bool IsSipLoginEnabled { get; set; }
        public SipAuthenticationMode SipAuthMode { get; set; }
        public string SipUserId { get; set; }
        public string SipUserName { get; set; }
        public string SipPassword { get; set; }

        public bool IsUseAsSystemPhoneEnabled { get; set; }
        public bool IsCtiPlusByNumberAllowed { get; set; }

        public CodecUserPreferenceMode CodecUserPreference { get; set; }
        public EncryptionMode ModeOfEncryption { get; set; }

        public List<IpPbxInternalNumber> InternalPhoneNumberCollection { get; set; }
        public List<IpPbxInternalNumber> InternalFaxNumberCollection { get; set; }

        public IpPbxUser()
        {
            Model = ModelType.User;
            IsEnabled = true;
            InternalPhoneNumberCollection = new List<IpPbxInternalNumber>();
            InternalFaxNumberCollection = new List<IpPbxInternalNumber>();
        }

        public bool Equals(IpPbxUser other)
        {
            if (Description != other.Description) return false;
            if (IsEnabled != other.IsEnabled) return false;
            if (LocationId != other.LocationId) return false;
            if (CallRight != other.CallRight) return false;
            if (EmailAddress != other.EmailAddress) return false;
            if (IsWindowsLoginEnabled != other.IsWindowsLoginEnabled) return false;
            if (WindowsAccountName != other.WindowsAccountName) return false;
            if (IsIpPbxLoginEnabled != other.IsIpPbxLoginEnabled) return false;
            if (IsIpPbxChangePasswordEnabled != other.IsIpPbxChangePasswordEnabled) return false;
            if (IpPbxPassword != other.IpPbxPassword) return false;
            if (IsAutoPhoneLoginEnabled != other.IsAutoPhoneLoginEnabled) return false;
            if (PhoneMac != other.PhoneMac) return false;
            if (PhonePin != other.PhonePin) return false;
            if (IsSipLoginEnabled != other.IsSipLoginEnabled) return false;
            if (SipAuthMode != other.SipAuthMode) return false;
            if (SipUserId != other.SipUserId) return false;
            if (SipUserName != other.SipUserName) return false;
            if (SipPassword != other.SipPassword) return false;
            if (IsUseAsSystemPhoneEnabled != other.IsUseAsSystemPhoneEnabled) return false;
            if (IsCtiPlusByNumberAllowed != other.IsCtiPlusByNumberAllowed) return false;
            if (CodecUserPreference != other.CodecUserPreference) return false;
            if (ModeOfEncryption != other.ModeOfEncryption) return false;
            if (!InternalPhoneNumberCollection.SequenceEqual(other.InternalPhoneNumberCollection)) return false;
            if (!InternalFaxNumberCollection.SequenceEqual(other.InternalFaxNumberCollection)) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
