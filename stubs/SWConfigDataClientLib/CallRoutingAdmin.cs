// Stands in for the PBX configuration client (SWConfigDataClientLib): what the call-routing administration's selection form (073) calls: token sign-in, roles, resellers, tenants and their users.
namespace SWConfigDataClientLib
{
    using System;
    using System.Text;
    using System.Text.RegularExpressions;
    using SWConfigDataClientLib.Proxies.CloudAdmin;

    public partial class LibManager
    {
        /// <summary>The signed-in user's bearer token (a JSON web token) for AuthenticationMode Astaro.</summary>
        public string EncodedJasonWebToken { get; set; }

        public string RefreshToken { get; set; }

        public MultiTenantAdminFacade GetMultiTenantAdminFacade() => new MultiTenantAdminFacade(this);

        public bool HasCurrentUserRole(WSConfigManager.BuildInRoles role) => CurrentUserHasRole(role.ToString());

        /// <summary>
        /// The user principal name (claim upn) of the token's payload. The stand-in does not check the token's signature.
        /// </summary>
        internal string TokenUpn()
        {
            var parts = (EncodedJasonWebToken ?? string.Empty).Split('.');
            if (parts.Length < 2) throw new System.Security.Authentication.AuthenticationException("The token is no JSON web token");
            string payload = parts[1].Replace('-', '+').Replace('_', '/');
            payload = Encoding.UTF8.GetString(Convert.FromBase64String(payload.PadRight(payload.Length + (4 - payload.Length % 4) % 4, '=')));
            return Regex.Match(payload, "\"upn\"\\s*:\\s*\"([^\"]*)\"").Groups[1].Value;
        }
    }
}

namespace SWConfigDataClientLib
{
    /// <summary>The configuration manager service's roles.</summary>
    public class WSConfigManager
    {
        public enum BuildInRoles { ResellerManagerAdmin, TenantManagerAdmin, CallRoutingAdmin }
    }
}

namespace SWConfigDataClientLib.Proxies.CloudAdmin
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Xml.Linq;
    using IpPbx.Cloud.Configuration.Model;

    /// <summary>Resellers (Reseller elements) and their tenants (Tenant elements) of the configuration.</summary>
    public class MultiTenantAdminFacade
    {
        private readonly LibManager manager;

        internal MultiTenantAdminFacade(LibManager manager)
        {
            this.manager = manager;
        }

        public ICollection<Reseller> GetResellers() =>
            manager.Configuration().Elements("Reseller").Select(r => new Reseller
            {
                ResellerID = (int)r.Attribute("ID"),
                Name = (string)r.Attribute("Name"),
                CompanyName = (string)r.Attribute("CompanyName"),
                ContactName = (string)r.Attribute("ContactName")
            }).ToList();

        public int GetResellerIdByTenantId(int tenantId) =>
            (int?)Tenants().FirstOrDefault(t => (int)t.Attribute("ID") == tenantId)?.Attribute("ResellerID") ?? 0;

        private IEnumerable<XElement> Tenants() => manager.Configuration().Elements("Tenant");

        /// <summary>
        /// The tenants of a reseller (all with none) whose name or domain contains the search text, enabled and/or
        /// disabled ones, with or without system tenants; one page of them, total set to the number of all matches.
        /// </summary>
        public List<Tenant> GetTenantView(int? resellerId, string search, bool withEnabled, bool withDisabled, bool withSystemTenants, int page, int pageSize, ref int total)
        {
            var matches = Tenants().Select(t => new Tenant
            {
                TenantID = (int)t.Attribute("ID"),
                Name = (string)t.Attribute("Name"),
                DomainName = (string)t.Attribute("Domain"),
                ResellerID = (int?)t.Attribute("ResellerID") ?? 0,
                Enabled = (bool?)t.Attribute("Enabled") ?? true,
                SystemTenant = (bool?)t.Attribute("System") ?? false
            }).Where(t => (!resellerId.HasValue || t.ResellerID == resellerId.Value)
                && (string.IsNullOrEmpty(search) || Contains(t.Name, search) || Contains(t.DomainName, search))
                && (t.Enabled ? withEnabled : withDisabled) && (withSystemTenants || !t.SystemTenant)).ToList();
            total = matches.Count;
            return matches.Skip((page - 1) * pageSize).Take(pageSize).ToList();
        }

        internal static bool Contains(string text, string search) => (text ?? string.Empty).IndexOf(search, System.StringComparison.OrdinalIgnoreCase) >= 0;
    }
}

namespace SWConfigDataClientLib.Proxies.Admin
{
    using System.Collections.Generic;
    using System.Linq;
    using IpPbx.Cloud.Configuration.Model;
    using SWConfigDataClientLib.Proxies.CloudAdmin;

    public partial class AdminFacade
    {
        /// <summary>The signed-in user's tenant (attribute TenantID of the user).</summary>
        public int GetCurrentTenantID() =>
            (int?)(manager.CurrentUser() ?? throw new System.Security.Authentication.AuthenticationException("Not signed in")).Attribute("TenantID") ?? 0;

        /// <summary>The tenant's users whose name or user principal name contains the search text, system users (with a Shortname) only when asked.</summary>
        public ICollection<UserWebInfo> GetUserWebAdminView(int tenantId, bool withSystemUsers, string search) =>
            manager.Configuration().Elements("User").Select(UserWebInfo)
                .Where(u => u.TenantID == tenantId && (withSystemUsers || string.IsNullOrEmpty(u.Shortname))
                    && (string.IsNullOrEmpty(search) || MultiTenantAdminFacade.Contains(u.Name, search) || MultiTenantAdminFacade.Contains(u.UniquePrincipalName, search)))
                .ToList();
    }
}
