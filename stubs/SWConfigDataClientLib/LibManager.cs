// Stands in for the PBX configuration client (SWConfigDataClientLib): the library manager that connects to a PBX and hands out its facades and enumerators.
namespace SWConfigDataClientLib
{
    using System;
    using System.IO;
    using System.Xml.Linq;
    using SWConfigDataClientLib.Proxies.Admin;
    using SWConfigDataClientLib.Proxies.InternalNumbers;
    using SWConfigDataClientLib.Proxies.Users;
    using SWConfigDataSharedLib.Security;

    public class SProxyObject
    {
        public enum BaseProtocol { HTTP }

        public enum AuthenticationMode { Windows, Plain, Anonymous, Localhost, Credentials, Astaro }
    }

    /// <summary>
    /// A connection to one PBX, named by WSBaseUrl. The PBX stand-in's configuration is the file
    /// &lt;directory&gt;/&lt;WSBaseUrl&gt;.xml, the directory taken from IPPBX_CONFIG_DIR, else /etc/ippbx. A PBX without
    /// such a file is unreachable: every request to it throws. The file is read once per connection (ClearPool drops it).
    /// Any login is taken, as the stand-in keeps no accounts.
    /// </summary>
    public partial class LibManager : IDisposable
    {
        private XElement configuration;

        public SProxyObject.BaseProtocol BaseProtocol { get; set; }
        public SProxyObject.AuthenticationMode AuthenticationMode { get; set; }
        public string WSBaseUrl { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public string IpPbxUserName { get; set; }
        public LoginData LoginData { get; } = new LoginData();

        public void ClearUserCredentials()
        {
            Username = null;
            Password = null;
            IpPbxUserName = null;
        }

        public void ClearPool()
        {
            configuration = null;
        }

        public AdminFacade GetAdminFacade()
        {
            return new AdminFacade(this);
        }

        public UserEnum GetUserEnum()
        {
            return new UserEnum(this);
        }

        public InternalNumberEnum GetInternalNumberEnum()
        {
            return new InternalNumberEnum(this);
        }

        /// <summary>The PBX's configuration (root element); throws when the PBX can't be reached.</summary>
        internal XElement Configuration()
        {
            if (configuration == null)
            {
                if (string.IsNullOrWhiteSpace(WSBaseUrl)) throw new System.Net.WebException("No PBX server given");
                string directory = Environment.GetEnvironmentVariable("IPPBX_CONFIG_DIR");
                if (string.IsNullOrEmpty(directory)) directory = "/etc/ippbx";
                string file = Path.Combine(directory, WSBaseUrl.Trim() + ".xml");
                if (!File.Exists(file)) throw new System.Net.WebException("PBX " + WSBaseUrl + " not reachable (no " + file + ")");
                configuration = XDocument.Load(file).Root;
            }
            return configuration;
        }

        public void Dispose()
        {
            configuration = null;
        }
    }
}

namespace SWConfigDataClientLib.Data
{
    using System.Collections.Generic;

    /// <summary>The sort order of a filter: the names of the columns to order by, in turn.</summary>
    public class OrderByList : List<string>
    {
    }
}

namespace SWConfigDataSharedLib.Security
{
    public enum LoginType { Windows, Database }

    public class LoginData
    {
        public LoginType m_LoginType;
    }
}
