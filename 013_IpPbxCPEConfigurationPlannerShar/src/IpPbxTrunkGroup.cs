using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    /// <summary>
    /// One planned trunk group: its type, number conversions, provider and SIP settings, routing
    /// records and trunks.
    /// </summary>
    public class IpPbxTrunkGroup : IpPbxBase, IEquatable<IpPbxTrunkGroup>
    {
        public string Description { get; set; }
        public TrunkGroupType Type { get; set; }
        public Guid LocationId { get; set; }
        public CallRightProfile CallRight { get; set; }
        public bool IsCallRecordingEnabled { get; set; }

        public NumberConversionMode InBoundCalledNumberConversion { get; set; }
        public NumberConversionMode InBoundCallingNumberConversion { get; set; }
        public NumberConversionMode OutBoundCalledNumberConversion { get; set; }
        public NumberConversionMode OutBoundCallingNumberConversion { get; set; }

        public string ProviderSettingsId { get; set; }
        public string ProviderSettingsName { get; set; }

        public TransportType SipTransportType { get; set; }
        public bool IsSipEncryptionMandatory { get; set; }
        public string SipProxyAddress { get; set; }
        public int SipProxyPort { get; set; }
        public string SipRealm { get; set; }
        public DtmfMode SipDtmfMode { get; set; }
        public bool IsSipRegistrationEnabled { get; set; }
        public string SipRegistrarAddress { get; set; }
        public int SipRegistrarPort { get; set; }
        public int SipRegistrarInterval { get; set; }
        public bool IsSipStunEnabled { get; set; }
        public string SipStunServerAddress { get; set; }
        public int SipStunServerPort { get; set; }

        public List<IpPbxRoutingRecord> RoutingRecordCollection { get; set; }
        public List<IpPbxTrunk> TrunkCollection { get; set; }

        public IpPbxTrunkGroup()
        {
            Model = ModelType.TrunkGroup;
            RoutingRecordCollection = new List<IpPbxRoutingRecord>();
            TrunkCollection = new List<IpPbxTrunk>();
        }

        public bool Equals(IpPbxTrunkGroup other)
        {
            if (Description != other.Description) return false;
            if (Type != other.Type) return false;
            if (LocationId != other.LocationId) return false;
            if (CallRight != other.CallRight) return false;
            if (IsCallRecordingEnabled != other.IsCallRecordingEnabled) return false;
            if (InBoundCalledNumberConversion != other.InBoundCalledNumberConversion) return false;
            if (InBoundCallingNumberConversion != other.InBoundCallingNumberConversion) return false;
            if (OutBoundCalledNumberConversion != other.OutBoundCalledNumberConversion) return false;
            if (OutBoundCallingNumberConversion != other.OutBoundCallingNumberConversion) return false;
            if (ProviderSettingsId != other.ProviderSettingsId) return false;
            if (ProviderSettingsName != other.ProviderSettingsName) return false;
            if (SipTransportType != other.SipTransportType) return false;
            if (IsSipEncryptionMandatory != other.IsSipEncryptionMandatory) return false;
            if (SipProxyAddress != other.SipProxyAddress) return false;
            if (SipProxyPort != other.SipProxyPort) return false;
            if (SipRealm != other.SipRealm) return false;
            if (SipDtmfMode != other.SipDtmfMode) return false;
            if (IsSipRegistrationEnabled != other.IsSipRegistrationEnabled) return false;
            if (SipRegistrarAddress != other.SipRegistrarAddress) return false;
            if (SipRegistrarPort != other.SipRegistrarPort) return false;
            if (SipRegistrarInterval != other.SipRegistrarInterval) return false;
            if (IsSipStunEnabled != other.IsSipStunEnabled) return false;
            if (SipStunServerAddress != other.SipStunServerAddress) return false;
            if (SipStunServerPort != other.SipStunServerPort) return false;
            if (!RoutingRecordCollection.SequenceEqual(other.RoutingRecordCollection)) return false;
            if (!TrunkCollection.SequenceEqual(other.TrunkCollection)) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
