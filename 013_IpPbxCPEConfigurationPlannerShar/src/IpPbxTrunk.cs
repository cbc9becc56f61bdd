/*
 * Models one trunk: general settings, calling-number signaling, encryption, codec and T.38
 * options, call limits, ISDN card assignment, SIP credentials, and the number ranges it carries.
 * The constructor enables the trunk and most codecs, sets all three call limits to 1, and marks
 * the ISDN fields unset with -1. Equals walks every scalar property, then the number ranges in
 * order, then the base identity.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxTrunk : IpPbxBase, IEquatable<IpPbxTrunk>
    {
        public string Description { get; set; }
        /// <summary>
        /// HostName and Description start null, while IsEnabled is set to true by the constructor.
        /// </summary>
        public string HostName { get; set; }
        public bool   IsEnabled { get; set; }

        /// <summary>
        /// Defaults to SignalMatchingOriginatorNumberOrSuppressNumber, which is also the enum's
        /// zero value.
        /// </summary>
        public NumberSignalingMode CallingPartyNumberSignaling { get; set; }

        public string SpecificCallingPartyNumber { get; set; } 

        /// <summary>
        /// Defaults to Preferred, the same as the server-wide ModeOfEncryption default in
        /// IpPbxServerProperties; PresharedKey starts null.
        /// </summary>
        public EncryptionMode ModeOfEncryption { get; set; }
        public string PresharedKey { get; set; }

        // SIP only
        public bool IsCodecG711Enabled { get; set; }
        public bool IsCodecG711aEnabled { get; set; }
        public bool IsCodecG729Enabled { get; set; }
        public bool IsCodecG722Enabled { get; set; }

        /// <summary>
        /// T.38, transparent and the two T.38 invite options start false, while the four G.7xx
        /// codec flags and IsPreferQualityEnabled start true.
        /// </summary>
        public bool IsCodecT38Enabled { get; set; }
        public bool IsCodecTransparentEnabled { get; set; }

        public bool IsPreferQualityEnabled { get; set; }

        public bool IsRemoveT38FromInviteEnabled { get; set; }
        public bool IsProhibitT38ReinviteEnabled { get; set; }

        /// <summary>
        /// The three limits are separate integers, and this class does not tie MaximumCalls to the
        /// incoming and outgoing values.
        /// </summary>
        public int MaximumIncommingCalls { get; set; }
        public int MaximumOutgoingCalls { get; set; }
        public int MaximumCalls { get; set; }

        // ISDN only
        public int IsdnCapiController { get; set; }
        public int IsdnCardId { get; set; } // -1 is not set
        public int IsdnCardPortId { get; set; } // -1 is not set

        // SIP specific

        public string SipUserID { get; set; }
        public string SipUserName { get; set; }
        public string SipPassword { get; set; }

        /// <summary>
        /// ServerDefault is both the enum's zero value and the constructor default.
        /// </summary>
        public SipAuthenticationMode SipAuthMode { get; set; }

        /// <summary>
        /// An owned list of ranges, each of which takes its Name from ParentName.
        /// </summary>
        public List<IpPbxNumberRange> NumberRangeCollection { get; set; }

        public IpPbxTrunk()
        {
            Model = ModelType.Trunk;

            IsEnabled = true;

            CallingPartyNumberSignaling = NumberSignalingMode.SignalMatchingOriginatorNumberOrSuppressNumber;
            ModeOfEncryption = EncryptionMode.Preferred;

            IsCodecG711Enabled = true;
            IsCodecG711aEnabled = true;
            IsCodecG729Enabled = true;
            IsCodecG722Enabled = true;
            IsPreferQualityEnabled = true;

            MaximumCalls = 1;
            MaximumIncommingCalls = 1;
            MaximumOutgoingCalls = 1;

            // IsdnCapiController gets the same -1 marker as the card and port ids.
            IsdnCapiController = -1;
            IsdnCardId = -1;
            IsdnCardPortId = -1;

            SipAuthMode = SipAuthenticationMode.ServerDefault;

            NumberRangeCollection = new List<IpPbxNumberRange>();
        }

        /// <summary>
        /// All scalar properties come before the list, so the number ranges are walked only when
        /// everything else matches. The ranges compare in order through IpPbxNumberRange.Equals, so
        /// the same ranges in a different order make two trunks unequal.
        /// </summary>
        public bool Equals(IpPbxTrunk other)
        {
            if (Description != other.Description) return false;
            if (HostName != other.HostName) return false;
            if (IsEnabled != other.IsEnabled) return false;

            if (CallingPartyNumberSignaling != other.CallingPartyNumberSignaling) return false;
            if (SpecificCallingPartyNumber != other.SpecificCallingPartyNumber) return false;

            if (ModeOfEncryption != other.ModeOfEncryption) return false;
            if (PresharedKey != other.PresharedKey) return false;

            if (IsCodecG711Enabled != other.IsCodecG711Enabled) return false;
            if (IsCodecG711aEnabled != other.IsCodecG711aEnabled) return false;
            if (IsCodecG729Enabled != other.IsCodecG729Enabled) return false;
            if (IsCodecG722Enabled != other.IsCodecG722Enabled) return false;
            if (IsCodecT38Enabled != other.IsCodecT38Enabled) return false;
            if (IsCodecTransparentEnabled != other.IsCodecTransparentEnabled) return false;

            if (IsPreferQualityEnabled != other.IsPreferQualityEnabled) return false;

            if (IsRemoveT38FromInviteEnabled != other.IsRemoveT38FromInviteEnabled) return false;
            if (IsProhibitT38ReinviteEnabled != other.IsProhibitT38ReinviteEnabled) return false;

            if (MaximumIncommingCalls != other.MaximumIncommingCalls) return false;
            if (MaximumOutgoingCalls != other.MaximumOutgoingCalls) return false;
            if (MaximumCalls != other.MaximumCalls) return false;

            if (IsdnCapiController != other.IsdnCapiController) return false;
            if (IsdnCardId != other.IsdnCardId) return false;
            if (IsdnCardPortId != other.IsdnCardPortId) return false;

            if (SipUserID != other.SipUserID) return false;
            if (SipUserName != other.SipUserName) return false;
            if (SipPassword != other.SipPassword) return false;

            if (SipAuthMode != other.SipAuthMode) return false;

            if (!NumberRangeCollection.SequenceEqual(other.NumberRangeCollection)) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
