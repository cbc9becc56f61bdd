/*
 * Describes one routing entry: an enabled flag, a description, a number-or-URI pattern, priority,
 * prefix and retry count. Name comes from ParentName, and the constructor enables the entry with a
 * default pattern and priority.
 */
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxRoutingRecord : IpPbxBase, IEquatable<IpPbxRoutingRecord>
    {
        public bool IsEnabled { get; set; }
        public string Description { get; set; }

        public bool    IsCallsToNumberOrUriEnabled { get; set; }
        public string NumberOrUri { get; set; }

        public int     Priority { get; set; }
        public string  Prefix { get; set; }
        public int     Retries { get; set; }

        public override string Name { get { return ParentName; } }

        public IpPbxRoutingRecord()
        {
            Model = ModelType.RoutingRecord;

            IsEnabled = true;
            IsCallsToNumberOrUriEnabled = true;
            // Defaults are the pattern "+*", priority 500 and zero retries; Prefix and Description
            // stay null until they are set.
            NumberOrUri = "+*";
            Retries = 0;
            Priority = 500;
        }

        /// <summary>
        /// Compares all seven of its own properties, returning at the first difference, then the
        /// base identity.
        /// </summary>
        public bool Equals(IpPbxRoutingRecord other)
        {
            if (IsEnabled != other.IsEnabled) return false;
            if (Description != other.Description) return false;
            if (IsCallsToNumberOrUriEnabled != other.IsCallsToNumberOrUriEnabled) return false;
            if (NumberOrUri != other.NumberOrUri) return false;
            if (Priority != other.Priority) return false;
            if (Prefix != other.Prefix) return false;
            if (Retries != other.Retries) return false;
            if (!base.Equals(other)) return false;

            return true;
        }
    }
}
