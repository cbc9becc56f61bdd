/*
 * Models a call group: its ringing strategy and time, flags for how calls and status are signaled
 * among members, and two owned lists, the members and the group's internal numbers. Equals
 * compares the group's own fields first, then both lists in order, then the base identity.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxGroup : IpPbxBase, IEquatable<IpPbxGroup>
    {
        public string Description { get; set; }
        public GroupType Type { get; set; }
        public int RingingTime { get; set; }

        public bool IsEveryoneGroup { get; set; }

        public bool IsDeliveryToMemDevicesEnabled { get; set; }
        public bool IsCallSignalingToOtherGroupMemberEnabled { get; set; }
        public bool IsMutualStatusSignalingEnabled { get; set; }

        public List<IpPbxGroupMember> MemberCollection { get; set; }
        public List<IpPbxInternalNumber> InternalPhoneNumberCollection { get; set; }

        public IpPbxGroup()
        {
            Model = ModelType.Group;
            Type = GroupType.Parallel;
            // RingingTime defaults to 20, and Type to Parallel, which is also the enum's zero
            // value; of the four flags, only IsMutualStatusSignalingEnabled starts true.
            RingingTime = 20;
            IsMutualStatusSignalingEnabled = true;
            MemberCollection = new List<IpPbxGroupMember>();
            InternalPhoneNumberCollection = new List<IpPbxInternalNumber>();
        }

        public bool Equals(IpPbxGroup other)
        {
            if (Description != other.Description) return false;
            if (Type != other.Type) return false;
            if (RingingTime != other.RingingTime) return false;
            if (IsEveryoneGroup != other.IsEveryoneGroup) return false;

            if (IsDeliveryToMemDevicesEnabled != other.IsDeliveryToMemDevicesEnabled) return false;
            if (IsCallSignalingToOtherGroupMemberEnabled != other.IsCallSignalingToOtherGroupMemberEnabled) return false;
            if (IsMutualStatusSignalingEnabled != other.IsMutualStatusSignalingEnabled) return false;

            // Element-wise and order-sensitive: members [A, B] compared with [B, A] returns false
            // even though both groups hold the same members.
            if (!MemberCollection.SequenceEqual(other.MemberCollection)) return false;
            if (!InternalPhoneNumberCollection.SequenceEqual(other.InternalPhoneNumberCollection)) return false;
            // Base identity, including Id, is checked last, after both lists have been walked.
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
