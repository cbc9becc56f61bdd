/*
 * Holds a site's dialing context: country and area codes, time zone, the prefixes for
 * international, long-distance and public-line calls, a default flag and an inter-location call
 * limit. The constructor presets the time zone and the three prefixes, and Equals compares every
 * field before the base identity.
 */
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxLocation : IpPbxBase, IEquatable<IpPbxLocation>
    {
        public string Description { get; set; }

        public string CountryCode { get; set; }
        public string AreaCode { get; set; }

        public string TimeZoneId { get; set; }

        public string InternationalCallPrefix { get; set; }
        public string LongDistanceCallPrefix { get; set; }
        public string PublicLineAccessPrefix { get; set; }

        /// <summary>
        /// IsDefaultLocation starts false, and this class does not keep it unique across locations.
        /// </summary>
        public bool IsDefaultLocation { get; set; }
        public int MaximumInterlocationCalls { get; set; }

        public IpPbxLocation()
        {
            Model = ModelType.Location;
            // The default uses the Windows time zone id form; Equals compares the string exactly,
            // so a differently spelled id counts as a change.
            TimeZoneId = "W. Europe Standard Time";
            InternationalCallPrefix = "00";
            LongDistanceCallPrefix = "0";
            PublicLineAccessPrefix = "0";
            MaximumInterlocationCalls = 0;
        }

        /// <summary>
        /// Returns false at the first differing field; CountryCode, AreaCode and Description start
        /// null, so two fresh locations differ only by Id.
        /// </summary>
        public bool Equals(IpPbxLocation other)
        {
            if (Description != other.Description) return false;

            if (CountryCode != other.CountryCode) return false;
            if (AreaCode != other.AreaCode) return false;

            if (TimeZoneId != other.TimeZoneId) return false;

            if (InternationalCallPrefix != other.InternationalCallPrefix) return false;
            if (LongDistanceCallPrefix != other.LongDistanceCallPrefix) return false;
            if (PublicLineAccessPrefix != other.PublicLineAccessPrefix) return false;

            if (IsDefaultLocation != other.IsDefaultLocation) return false;
            if (MaximumInterlocationCalls != other.MaximumInterlocationCalls) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
