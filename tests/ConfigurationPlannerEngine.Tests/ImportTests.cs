using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using IpPbx.CPE.ConfigurationPlanner.Engine;
using IpPbx.CPE.ConfigurationPlanner.Shared.Models;
using SWConfigDataClientLib;
using Xunit;

namespace ConfigurationPlannerEngine.Tests
{
    /// <summary>The planner's import into the PBX stand-in's configuration file (IPPBX_CONFIG_DIR/pbx.xml).</summary>
    public class ImportTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "cpe-" + Guid.NewGuid().ToString("N"));
        private readonly string file;

        public ImportTests()
        {
            Directory.CreateDirectory(dir);
            Environment.SetEnvironmentVariable("IPPBX_CONFIG_DIR", dir);
            file = Path.Combine(dir, "pbx.xml");
            File.WriteAllText(file, "<IpPbx><User ID='1' Name='admin' Admin='true'/></IpPbx>");
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("IPPBX_CONFIG_DIR", null);
            Directory.Delete(dir, true);
        }

        private static IpPbxConfig Plan()
        {
            var config = new IpPbxConfig();
            config.Metadata.IsConfigValid = true;
            config.ServerProperties.LowestInternalNumber = "200";
            config.ServerProperties.HighestInternalNumber = "299";
            config.LocationCollection.Add(new IpPbxLocation { Name = "Zurich", CountryCode = "41", AreaCode = "44", PublicLineAccessPrefix = "0", IsDefaultLocation = true });
            var user = new IpPbxUser { Name = "Anna Berger", EmailAddress = "anna@example.test", IsIpPbxLoginEnabled = true, IpPbxPassword = "secret" };
            user.InternalPhoneNumberCollection.Add(new IpPbxInternalNumber { Number = "201", ParentName = "Anna Berger", ParentModel = IpPbxBase.ModelType.User });
            config.UserCollection.Add(user);
            config.GroupCollection.Add(new IpPbxGroup { Name = "Sales", IsEveryoneGroup = true });
            return config;
        }

        private static LibManager Pbx(string user) => new LibManager { WSBaseUrl = "pbx", Username = user, Password = "pw" };

        [Fact]
        public void ImportConfig_WritesThePlannedUserWithNumberLocationAndEveryoneGroup()
        {
            new ConfigEngine().ImportConfig(Plan(), Pbx("admin"));

            var pbx = XDocument.Load(file).Root;
            var location = pbx.Element("Location");
            var anna = pbx.Elements("User").Single(u => (string)u.Attribute("Name") == "Anna Berger");
            Assert.Equal((string)location.Attribute("ID"), (string)pbx.Element("GlobalConfig").Attribute("DefaultLocationID"));
            Assert.Equal((string)location.Attribute("ID"), (string)anna.Attribute("LocationID"));
            Assert.Equal("201", (string)anna.Element("InternalNumber").Attribute("Number"));
            Assert.Equal("secret", (string)anna.Attribute("IpPbxPassword"));
            Assert.Equal(new[] { "1", (string)anna.Attribute("ID") }, pbx.Element("Group").Elements("Member").Select(m => (string)m.Attribute("UserID")));
        }

        [Fact]
        public void ImportConfig_MailServerWithDefaultPort_StoresTheSmtpPort()
        {
            var plan = Plan();
            plan.ServerProperties.SmtpServerAddress = "127.0.0.1";
            new ConfigEngine().ImportConfig(plan, Pbx("admin"));

            Assert.Equal("25", (string)XDocument.Load(file).Root.Element("GlobalConfig").Attribute("SmtpPort"));
        }

        [Fact]
        public void ImportConfig_SecondRun_IsRefusedAsConfiguredBefore()
        {
            new ConfigEngine().ImportConfig(Plan(), Pbx("admin"));

            Assert.Throws<NotSupportedException>(() => new ConfigEngine().ImportConfig(Plan(), Pbx("admin")));
        }

        [Fact]
        public void ImportConfig_UserWithoutAdminRole_IsRefusedAndWritesNothing()
        {
            File.WriteAllText(file, "<IpPbx><User ID='1' Name='clerk'/></IpPbx>");

            Assert.Throws<SWConfigDataSharedLib.Exceptions.SSecurityAccessException>(() => new ConfigEngine().ImportConfig(Plan(), Pbx("clerk")));
            Assert.Single(XDocument.Load(file).Root.Elements());
        }
    }
}
