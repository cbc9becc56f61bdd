/*
 * Represents one public number by its Number string, which also serves as Name; Equals compares
 * Number and then the base identity, where the Name check repeats it.
 */
using Newtonsoft.Json;
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxPublicNumber : IpPbxBase, IEquatable<IpPbxPublicNumber>
    {
        public string Number { get; set; }

        public override string Name { get { return Number; } }

        public IpPbxPublicNumber()
        {
            Model = ModelType.PublicNumber;
        }

        public bool Equals(IpPbxPublicNumber other)
        {
            if (Number != other.Number) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
