/*
 * Defines the base type shared by the planner's model entities. It holds the option enums those
 * entities use, an identity made of Id, Name and Model, and a reference to a parent entity by id,
 * name and model type. The subclasses here set Model in their own constructors and end their
 * Equals by calling this Equals, so every entity comparison finishes with these six properties.
 */
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxBase
    {
        /// <summary>
        /// Members take values from 0 upward, so NoAdmin is 0, which is also the value of an unset
        /// field, and SystemAdmin is 6.
        /// </summary>
        public enum AdministrationProfileType
        {
            NoAdmin,
            PhonebookOperator,
            CallStatusOperator,
            UserOperator,
            UserAdmin,
            BackofficeAdmin,
            SystemAdmin
        }

        public enum CallRightProfile
        {
            /// <summary>
            /// Numbering starts at 1, so InternalDestinations is 2 and NoCallRestrictions is 6; the
            /// zero value of an unset CallRightProfile field names no member.
            /// </summary>
            DenyAllCalls = 1,
            InternalDestinations,
            LocalDestinations,
            NationalDestinations,
            EuropeanDestinations,
            NoCallRestrictions
        }

        public enum CodecUserPreferenceMode
        {
            PreferQualityInclHD,
            PreferQualityWithoutHD,
            PreferCompression,
            OnlyCompressed,
            FastConnect,
            HighQuality,
            Number,
            Budget
        }

        public enum DtmfMode
        {
            None,
            Rfc2833,
            SipInfo,
            Inband,
            Info
        }

        public enum EncryptionMode
        {
            None,
            Preferred,
            Mandatory
        }

        public enum GroupType
        {
            Parallel,
            Random,
            Rotary,
            Sequential
        }

        public enum ModelType
        {
            User,
            Group,
            GroupMember,
            Trunk,
            TrunkGroup,
            NumberRange,
            RoutingRecord,
            InternalNumber,
            PublicNumber,
            Location,
            ServerProperties,
            Metadata,
            /// <summary>
            /// None comes last, with value 12, so an unset ModelType field reads as User (0); that
            /// is why the constructor assigns None explicitly.
            /// </summary>
            None
        }

        public enum NumberConversionMode
        {
            CanonicalWithPlus,
            CanonicalWithoutPlus,
            ClipNoScreening,
            DialAsPbxUser,
            Extension,
            FixedSubscriberNumber,
            IsdnItaly,
            IsdnNetherlandsCli,
            MobileExtensionManagerUser,
            National,
            Subscriber,
            Transparent,
            TypeAndPlan
        }

        public enum NumberSignalingMode
        {
            SignalMatchingOriginatorNumberOrSuppressNumber,
            AlwaysSignalOriginatorNumber,
            AlwaysSignalSpecificNumber,
            SignalMatchingOriginatorOrRejectCall,
            SignalMatchingOriginatorNumberOrSignalMatchingRedirectorNumberOrSuppressNumber,
            AlwaysSuppressNumber,
            SignalMatchingOriginatorNumberOrSignalSpecificNumber,
            SignalMatchingRedirectorNumberOrSignalMatchingOriginatorNumberOrSuppressNumber,
            SignalMatchingRedirectorNumberOrSignalMatchingOriginatorNumberOrRejectCall,
            SignalMatchingRedirectorNumberOrSignalMatchingOriginatorNumberOrSignalSpecificNumber
        }

        public enum SipAuthenticationMode
        {
            ServerDefault,
            None,
            Always,
            Md5Digest,
            Digest
        }

        public enum TransportType
        {
            Automatic,
            Udp,
            Tcp,
            Tls
        }

        public enum TrunkGroupType
        {
            Isdn,
            Sip,
            SipGateway
        }

        public Guid    Id { get; set; }
        /// <summary>
        /// Virtual so that subclasses can return another property as the name; base Equals reads
        /// Name through that override.
        /// </summary>
        public virtual string Name { get; set; }
        public ModelType Model { get; set; }

        /// <summary>
        /// ParentId, ParentName and ParentModel point at the owning entity; they start as
        /// Guid.Empty, null and None.
        /// </summary>
        public Guid ParentId { get; set; }
        public string ParentName { get; set; }
        public ModelType ParentModel { get; set; }

        public IpPbxBase()
        {
            // Each instance gets a fresh Guid, so two objects built separately never share an Id,
            // and never compare equal, unless Id is assigned afterwards.
            Id = Guid.NewGuid();
            Model = ModelType.None;
            ParentId = Guid.Empty;
            ParentModel = ModelType.None;
        }

        /// <summary>
        /// Compares the six identity and parent properties one at a time and returns false at the
        /// first difference; strings compare by value, with null equal only to null. This is an
        /// overload taking IpPbxBase, separate from object.Equals. It dereferences other, so other
        /// must not be null.
        /// </summary>
        public bool Equals(IpPbxBase other)
        {
            if (Id != other.Id) return false;
            if (Name != other.Name) return false;
            if (Model != other.Model) return false;
            if (ParentId != other.ParentId) return false;
            if (ParentName != other.ParentName) return false;
            if (ParentModel != other.ParentModel) return false;

            return true;
        }
    }
}
