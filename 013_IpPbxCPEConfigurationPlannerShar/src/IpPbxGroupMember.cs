/*
 * Links a user into a group by the user's id and name, and reads Name from UserName.
 */
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxGroupMember : IpPbxBase, IEquatable<IpPbxGroupMember>
    {
        public Guid UserId { get; set; }
        public string UserName { get; set; }

        public override string Name { get {return UserName; } }

        public IpPbxGroupMember()
        {
            Model = ModelType.GroupMember;
        }

        public bool Equals(IpPbxGroupMember other)
        {
            // Because Name returns UserName, base.Equals compares UserName a second time, along
            // with Id and the parent fields.
            if (UserId != other.UserId) return false;
            if (UserName != other.UserName) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
