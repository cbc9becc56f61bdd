using System;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using OEMSettings.ProjectSpecifics;

namespace OEMSettings.ProjectSpecifics
{
    /// <summary>
    /// Marks the class as a Visual Basic module, so VB code can use its members without the class
    /// name. Every member is static.
    /// </summary>
    [StandardModule()]
    public sealed class ProjectConstants
    {
        /// <summary>
        /// Each ID is a new random GUID made when the class is first initialized, so it differs in
        /// every process and every run. These fields are writable, so any code may replace them.
        /// </summary>
        public static string AdministrationProductID = Guid.NewGuid().ToString();
        public static string AgentProductID = Guid.NewGuid().ToString();
        public static string DispatcherProductID = Guid.NewGuid().ToString();
        public static string LoggerProductID = Guid.NewGuid().ToString();
        public static string ServerProductID = Guid.NewGuid().ToString();
        public static string WallboardProductID = Guid.NewGuid().ToString();
        /// <summary>
        /// Changing the company name also changes the folder returned by OEMPath.
        /// </summary>
        public const string CompanyName = "wellevex Limited";
        /// <summary>
        /// PRODUCT = product name
        /// </summary>
        public const string ProductName = "myContactCenter";
        /// <summary>
        /// COPYRIGHT = copyright notice of the product
        /// </summary>
        /// <remarks></remarks>
        public const string CopyRightNotice = "Copyright © wellevex Limited 2008 - 2025";
        /// <summary>
        /// TRADEMARK = product name or similar
        /// </summary>
        public const string TradeMark = "myContactCenter";
        /// <summary>
        /// CompanyContactEMail = e mail address of support operations or similar
        /// </summary>
        public const string CompanyContactEMail = "support@wellevex.example";
        /// <summary>
        /// Help Location = product help location in html format with entry-point to be found in file 'index.html'
        /// </summary>
        public const string HelpLocation = "http://help.wellevex.example";
        public const string DefaultSkin = "Whiteprint";
        public const string FontFamily = "Tahoma";
        public const int FontSizeDifference = 0;

        /// <summary>
        /// VersionCheckURL = 'ftp://DownloadServer' or similar URL for presently available product releases
        /// </summary>
        public const string VersionCheckURL = "http://download.wellevex.example";

        /// <summary>
        /// EvalLicence_Codes =  OEM specific evaluation license clode or similar
        /// </summary>
        public static string[] EvalLicenseCodes = new String[] { "KDPEFIJXIJHSPHEMZWYIWCAPBRVQKG", "PGTDOKKKMMDNYAOAMSQTDONAXPSBKH", "PGAUGJDEEXVADJKBPCUVLPBFVSQLFE", "QHKTNHEAAQKRQEFCLDFEKXKQSGVKHK", "JEKSSTJGBXWHNPBFUTHGUJCCKUNJYL", "BGHXBRJOISOMZKNHWYDRIAAJDIZVEC", "HFLPCLARDYMSHSTKTVFILQKYFGNRBJ", "FHWIRULLETBGQTNCMQBZYBLCYVETWJ", "UEPFJLPQKEVWZTBDXNTTVBCOCAUBFL", "QDZRJPPEMJJQMQZHSQTMSMHKISMAPF", "IGOPQKLREHVDVWRKPTQIHWGLNBZAYG", "RJTMPJMKEENUSXUCMMAQTWMVNGHAJN", "CDQUQERCNZRDVCDLUEDYJCCBXYEIBC", "NEIXNSOQGXUTMPTHXZZNAHNYUNLLBM", "PENUHTNUDLZOQDTEDUUFFEGUDOUCEN", "VFKQSYOFIPBIRSCMWGQJMGFWKNHIPB", "ADAEIHUEMUYSUHMKSQXYKCGQLDKQKM", "ZACHSYHAJJWIAYNKVVZVOMACGXKPXJ", "PJKDXYUFCROMMUVKVJKEWMKFHFHIKB", "OBUGPVFEESHOOXPMZGPCNLKSJTMFWG", "KGXSITCCFWKXRGGEBNBUDEJVUMSTXD", "LJONBKVJJEWESIOLPSJSXAILPGXPUF", "HEZKJLFNHGEFGVIKNKNLZQFLXEGVNM", "TGQYFBFHKKBQCYVKZIPYUKFWYHZMEC", "OHQVYYSCLWPKHKXMHQIQPBKWKOBSBC", "TAGAQBFGLWGIZPXDKAQDIUMCFIDVVA", "IHRTGRSRHUYEKLBKJNPXXCNKZBTFSI", "VJJOZPZPIZGNQWFNQJZSYWNUJYNSKN", "EJQDBPEAFKPOHWRDWJZBNQIKTXIMVC", "KHTLIQBFFLBDAMOLIMMTLLLUNUURCD", "AHMEBJBGHQGGADGHIJFLOSLLTOPWUM", "QBFURNXIIRHZVTGLAUIMYMLEYUPOAH", "XBQDXMSCHKQSBPWBDGEYGUIAHIZXSF", "QAVWBXQLNDFROZBDEZCEAZHFGJPTBJ", "PHYTUNAPNXPONANIBTHRHPJFCBESPF" };
        /// <summary>
        /// Assembly Version as it is used in all assemblies and may be substituted with the hidden version attributes
        /// </summary>
        public const string AssemblyVersion = "9.6.0.0";
        /// <summary>
        /// Assembly file version as it is used in all assemblies and may be substituted with the hidden version attributes
        /// </summary>
        public const string AssemblyFileVersion = "9.6.0.0";
        /// <summary>
        /// The list of releases which is accessed in version check
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static System.Collections.Generic.IEnumerable<Release> _Releases = new Release[]
        {
			// most recent release comes first in this list. The other releases are optional
			new Release(new Version("9.6.0.0"), new DateTime(2025, 5, 8)),
			new Release(new Version("9.5.2.0"), new DateTime(2023, 11, 26)),
			new Release(new Version("9.5.1.0"), new DateTime(2023, 9, 7)),
			new Release(new Version("9.5.0.0"), new DateTime(2023, 7, 14)),
			new Release(new Version("9.4.15.0"), new DateTime(2022, 8, 17)),
			new Release(new Version("9.4.14.0"), new DateTime(2022, 7, 12)),
			new Release(new Version("9.4.13.0"), new DateTime(2021, 7, 21)),
			new Release(new Version("9.4.12.0"), new DateTime(2021, 7, 7)),
			new Release(new Version("9.4.11.0"), new DateTime(2020, 12, 11)),
			new Release(new Version("9.4.10.0"), new DateTime(2020, 10, 10)),
			new Release(new Version("9.4.9.0"), new DateTime(2020, 9, 10)),
			new Release(new Version("9.4.8.0"), new DateTime(2020, 8, 1)),
			new Release(new Version("9.4.7.0"), new DateTime(2020, 7, 21)),
			new Release(new Version("9.4.6.0"), new DateTime(2020, 6, 24)),
			new Release(new Version("9.4.5.0"), new DateTime(2020, 5, 26)),
			new Release(new Version("9.4.4.0"), new DateTime(2020, 4, 7)),
			new Release(new Version("9.4.3.0"), new DateTime(2020, 4, 2)),
			new Release(new Version("9.4.2.0"), new DateTime(2020, 2, 18)),
			new Release(new Version("9.4.1.0"), new DateTime(2019, 12, 17)),
			new Release(new Version("9.4.0.0"), new DateTime(2019, 12, 4)),
			new Release(new Version("9.3.2.0"), new DateTime(2019, 11, 8)),
			new Release(new Version("9.3.1.0"), new DateTime(2019, 10, 15)),
			new Release(new Version("9.3.0.0"), new DateTime(2019, 9, 3)),
			new Release(new Version("9.2.30.0"), new DateTime(2019, 7, 19)),
			new Release(new Version("9.2.29.0"), new DateTime(2019, 7, 16)),
			new Release(new Version("9.2.28.0"), new DateTime(2019, 5, 13)),
			new Release(new Version("9.2.27.0"), new DateTime(2019, 3, 21)),
			new Release(new Version("9.2.26.0"), new DateTime(2019, 2, 21)),
			new Release(new Version("9.2.25.0"), new DateTime(2019, 2, 5)),
			new Release(new Version("9.2.24.0"), new DateTime(2019, 1, 3)),
			new Release(new Version("9.2.23.0"), new DateTime(2018, 12, 19)),
			new Release(new Version("9.2.22.0"), new DateTime(2018, 12, 4)),
			new Release(new Version("9.2.21.0"), new DateTime(2018, 11, 22)),
			new Release(new Version("9.2.20.0"), new DateTime(2018, 9, 15)),
			new Release(new Version("9.2.19.0"), new DateTime(2018, 8, 13)),
			new Release(new Version("9.2.18.0"), new DateTime(2018, 8, 6)),
			new Release(new Version("9.2.17.0"), new DateTime(2018, 7, 25)),
			new Release(new Version("9.2.16.0"), new DateTime(2018, 6, 14)),
			new Release(new Version("9.2.15.0"), new DateTime(2018, 6, 6)),
			new Release(new Version("9.2.14.0"), new DateTime(2018, 5, 2)),
			new Release(new Version("9.2.13.0"), new DateTime(2018, 4, 25)),
			new Release(new Version("9.2.12.0"), new DateTime(2018, 4, 16)),
			new Release(new Version("9.2.11.0"), new DateTime(2018, 3, 9)),
			new Release(new Version("9.2.10.0"), new DateTime(2018, 2, 21)),
			new Release(new Version("9.2.9.0"), new DateTime(2018, 1, 23)),
			new Release(new Version("9.2.8.0"), new DateTime(2017, 12, 21)),
			new Release(new Version("9.2.7.0"), new DateTime(2017, 12, 18)),
			new Release(new Version("9.2.6.0"), new DateTime(2017, 12, 13)),
			new Release(new Version("9.2.5.0"), new DateTime(2017, 12, 7)),
			new Release(new Version("9.2.4.0"), new DateTime(2017, 11, 8)),
			new Release(new Version("9.2.3.0"), new DateTime(2017, 10, 26)),
			new Release(new Version("9.2.2.0"), new DateTime(2017, 10, 19)),
			new Release(new Version("9.2.1.0"), new DateTime(2017, 9, 21)),
			new Release(new Version("9.2.0.0"), new DateTime(2017, 9, 15)),
			new Release(new Version("9.1.7.0"), new DateTime(2017, 7, 19)),
			new Release(new Version("9.1.6.0"), new DateTime(2017, 7, 18)),
			new Release(new Version("9.1.5.0"), new DateTime(2017, 6, 27)),
			new Release(new Version("9.1.4.0"), new DateTime(2017, 6, 6)),
			new Release(new Version("9.1.3.0"), new DateTime(2017, 4, 27)),
			new Release(new Version("9.1.2.0"), new DateTime(2017, 4, 14)),
			new Release(new Version("9.1.1.0"), new DateTime(2017, 4, 5)),
			new Release(new Version("9.1.0.0"), new DateTime(2017, 4, 1)),
			new Release(new Version("9.0.9.0"), new DateTime(2017, 3, 9)),
			new Release(new Version("9.0.8.0"), new DateTime(2017, 2, 21)),
			new Release(new Version("9.0.7.0"), new DateTime(2017, 2, 20)),
			new Release(new Version("9.0.6.0"), new DateTime(2017, 2, 1)),
			new Release(new Version("9.0.5.0"), new DateTime(2017, 1, 1)),
			new Release(new Version("9.0.4.0"), new DateTime(2016, 12, 15)),
			new Release(new Version("9.0.3.0"), new DateTime(2016, 11, 7)),
			new Release(new Version("9.0.2.0"), new DateTime(2016, 11, 2)),
			new Release(new Version("9.0.1.0"), new DateTime(2016, 8, 17)),
			new Release(new Version("9.0.0.0"), new DateTime(2016, 8, 5))
        };
        // this is the OEM internal folder of the product, e.g. in ProgramData: company name\product name
        public static string OEMPath()
        {
            // Built only from constants, so every call yields the same text, wellevex
            // Limited\myContactCenter, with no leading or trailing separator.
            return ProjectConstants.CompanyName + @"\" + ProjectConstants.ProductName;
        }

        public static System.Collections.Generic.IEnumerable<Release> Releases
        {
            get
            {
                return ProjectConstants._Releases;
            }
        }

        /// <summary>
        /// Read once when the class is initialized. After that, only the UserDirectory setter
        /// changes it.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static string _UserDirectory = SpecialDirectories.CurrentUserApplicationData;

        /// <summary>
        /// Applicable special directory for user data. Default: the current user's application data directory.
        /// </summary>
        public static string UserDirectory
        {
            get
            {
                return _UserDirectory;
            }

            set
            {
                // Any value is stored as given, with no check for null or for an existing folder,
                // and every later reader in the process sees it.
                _UserDirectory = value;
            }
        }

        // nicht anpassen bitte!!!
        public const string OEM_PEN = "40594";
        /// <summary>
        /// Standard IANA private enterprise prefix. OEM_PEN is appended to it.
        /// </summary>
        public const string OEM_IANA_Prefix = "1.3.6.1.4.1";
        /// <summary>
        /// Fixed at compile time to 1.3.6.1.4.1.40594, so every SNMP identifier built on PEN
        /// changes if OEM_PEN does.
        /// </summary>
        public const string PEN = OEM_IANA_Prefix + "." + OEM_PEN;
        /// <summary>
        /// Not set here, so it stays 0 until some code assigns it.
        /// </summary>
        public static uint SNMPCustomerID;
        /// <summary>
        /// Default password for the read-only database login
        /// </summary>
        public const string DatabasePassword = "<database-password>";
        /// <summary>
        /// Default user name for the read-only database login
        /// </summary>
        public const string DatabaseUser = "myContactCenterReport";

        /// <summary>
        /// Login for the ticket database, kept separate from the read-only report login above.
        /// </summary>
        public const string TicketDatabasePassword = "<database-password>";
        public const string TicketDatabaseUser = "myContactCenterTicket";

        /// <summary>
        /// languages available for translation
        /// </summary>
        public static string[] SupportedLanguages = new String[] { "de", "en", "fr", "sv" };
        public const string SchedulerDataTag = "DataTag";
    }
}
