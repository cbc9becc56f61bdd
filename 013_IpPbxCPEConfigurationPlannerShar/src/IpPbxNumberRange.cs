/*
 * Describes a block of numbers held by a trunk: country code, area code, a head number, and the
 * start and end of the tail part. All parts are strings, so nothing here checks their order or
 * format.
 */
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxNumberRange : IpPbxBase, IEquatable<IpPbxNumberRange>
    {
        public string CountryCode { get; set; }
        public string AreaCode { get; set; }

        public string HeadNumber { get; set; }
        public string TailNumberStart { get; set; }
        public string TailNumberEnd { get; set; }

        /// <summary>
        /// Name returns ParentName, so a range shows its parent's name, and base.Equals compares
        /// ParentName twice.
        /// </summary>
        public override string Name { get { return ParentName; } }

        public IpPbxNumberRange()
        {
            Model = ModelType.NumberRange;
        }

        public bool Equals(IpPbxNumberRange other)
        {
            if (CountryCode != other.CountryCode) return false;
            if (AreaCode != other.AreaCode) return false;

            if (HeadNumber != other.HeadNumber) return false;
            if (TailNumberStart != other.TailNumberStart) return false;
            if (TailNumberEnd != other.TailNumberEnd) return false;

            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
