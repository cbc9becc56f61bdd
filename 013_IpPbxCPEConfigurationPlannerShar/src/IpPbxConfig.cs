/*
 * Aggregates one whole PBX configuration: metadata, server-wide properties, and the lists of
 * locations, trunk groups, users and groups. The constructor fills every member with an empty
 * instance, so a new config can be filled in or compared without null checks.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.IO.Compression;
using System.Linq;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxConfig : IEquatable<IpPbxConfig>
    {
        public IpPbxMetadata Metadata { get; set; }
        public IpPbxServerProperties ServerProperties { get; set; }

        public List<IpPbxLocation> LocationCollection { get; set; }

        public List<IpPbxTrunkGroup> TrunkGroupCollection { get; set; }

        public List<IpPbxUser> UserCollection { get; set; }
        public List<IpPbxGroup> GroupCollection { get; set; }

        public IpPbxConfig()
        {
            Metadata = new IpPbxMetadata();
            ServerProperties = new IpPbxServerProperties();
            LocationCollection = new List<IpPbxLocation>();
            TrunkGroupCollection = new List<IpPbxTrunkGroup>();
            UserCollection = new List<IpPbxUser>();
            GroupCollection = new List<IpPbxGroup>();
        }

        /// <summary>
        /// Compares the two single objects first, then each list with SequenceEqual. That needs
        /// equal lengths and equal elements at the same positions; for locations and groups the
        /// element test is their IEquatable Equals. A reordered list therefore makes two configs
        /// unequal.
        /// </summary>
        public bool Equals(IpPbxConfig other)
        {
            if (!Metadata.Equals(other.Metadata)) return false;
            if (!ServerProperties.Equals(other.ServerProperties)) return false;
            if (!LocationCollection.SequenceEqual(other.LocationCollection)) return false;
            if (!TrunkGroupCollection.SequenceEqual(other.TrunkGroupCollection)) return false;
            if (!UserCollection.SequenceEqual(other.UserCollection)) return false;
            if (!GroupCollection.SequenceEqual(other.GroupCollection)) return false;

            return true;
        }
    }
}
