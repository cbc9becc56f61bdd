/*
 * Represents an internal number with fax and hidden flags and the public numbers attached to it.
 * Name reads Number. Equals compares the flags, then the public numbers in order through their own
 * Equals, then the base identity.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxInternalNumber : IpPbxBase, IEquatable<IpPbxInternalNumber>
    {
        public string Number { get; set; }
        public bool IsFaxNumber { get; set; }
        public bool IsHidden { get; set; }

        public List<IpPbxPublicNumber> PublicNumberCollection { get; set; }

        public override string Name { get { return Number; } }

        public IpPbxInternalNumber()
        {
            Model = ModelType.InternalNumber;
            PublicNumberCollection = new List<IpPbxPublicNumber>();
        }

        public bool Equals(IpPbxInternalNumber other)
        {
            if (Number != other.Number) return false;
            if (IsFaxNumber != other.IsFaxNumber) return false;
            if (IsHidden != other.IsHidden) return false;
            // Order matters: the same public numbers in a different order make the two internal
            // numbers unequal.
            if (!PublicNumberCollection.SequenceEqual(other.PublicNumberCollection)) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
