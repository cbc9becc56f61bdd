/*
 * Carries project-level data for a configuration: a validity flag, the model version, the project
 * id, welcome-mail and password settings, and company and contact details. It does not derive from
 * IpPbxBase, so it has no Id and its equality is purely field by field.
 */
using System;

namespace IpPbx.CPE.ConfigurationPlanner.Shared.Models
{
    public class IpPbxMetadata : IEquatable<IpPbxMetadata>
    {
        public bool IsConfigValid { get; set; }

        public Version ModelVersion { get; set; }
        public string  ProjectId { get; set; }

        public bool SendWelcomeMailAfterConfig { get; set; }
        public string DefaultUserPassword { get; set; }
        public string RootCertificatePassword { get; set; }

        public string CompanyName { get; set; }
        public string CompanySite { get; set; }
        public string CompanyCity { get; set; }
        public string CompanyCountry { get; set; }
        public string ContactFirstName { get; set; }
        public string ContactLastName { get; set; }
        public string ContactEmailAddress { get; set; }
        public string ContactPhoneNumber { get; set; }

        public IpPbxMetadata()
        {
            ModelVersion = new Version(11, 0, 0, 9);
        }

        /// <summary>
        /// Returns false at the first differing field; other must not be null.
        /// </summary>
        public bool Equals(IpPbxMetadata other)
        {
            if (IsConfigValid != other.IsConfigValid) return false;

            // System.Version overloads !=, so this compares the version components by value rather
            // than by reference, and two null versions compare equal.
            if (ModelVersion != other.ModelVersion) return false;
            if (ProjectId != other.ProjectId) return false;
            if (SendWelcomeMailAfterConfig != other.SendWelcomeMailAfterConfig) return false;
            if (DefaultUserPassword != other.DefaultUserPassword) return false;
            if (RootCertificatePassword != other.RootCertificatePassword) return false;

            if (CompanyName != other.CompanyName) return false;
            if (CompanySite != other.CompanySite) return false;
            if (CompanyCity != other.CompanyCity) return false;
            if (CompanyCountry != other.CompanyCountry) return false;
            if (ContactFirstName != other.ContactFirstName) return false;
            if (ContactLastName != other.ContactLastName) return false;
            if (ContactEmailAddress != other.ContactEmailAddress) return false;
            if (ContactPhoneNumber != other.ContactPhoneNumber) return false;

            return true;
        }
    }
}
