/*
 * Defines the device configuration row for a user's phone, with identity, SIP credentials,
 * certificate thumbprints, firmware data, key modules and timestamps, plus a row type for single
 * key assignments. The helper members convert timestamps to Windows file times, with 0 for null,
 * turn the Base64 password hash into hex, and test string fields for null or empty. The UTC marks
 * on the timestamps take effect only after DateTimeKindAttribute.Apply has run on an instance.
 */
using System;
using System.Text;
using IpPbx.Cloud.Configuration.Model.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model
{
    using System;

    // View [PhoneUsers]
    // Function returning this entity: [dls].[UFN_GetUserEx2]
    public class DlsUserDeviceConfiguration
    {
        public string MacAddress { get; set; }
        public int UserID { get; set; }
        public int TenantID { get; set; }

        public string TerminalId { get; set; }
        public string SecureModePin { get; set; }
        public int? PinRetries { get; set; }
        public string SecureModeId { get; set; }
        public string SipDisplayName { get; set; }
        public string SipUserID { get; set; }
        public string SipPasswordHash { get; set; }
        public string SipTenantDomain { get; set; }
        public string SipName { get; set; }
        public string RootCertThumbprint { get; set; }
        public string SpareRootCertThumbprint { get; set; }
        public string ClientCertThumbprint { get; set; }
        public string TenantClientCertThumbprint { get; set; }
        public string HttpsRootCertThumbprint { get; set; }
        public string PhoneID { get; set; }
        public bool FirmwareUpdateEnabled { get; set; }
        public string FirmwareVersion { get; set; }
        /// <summary>
        /// The action is read as an enum value on this row.
        /// </summary>
        public DlsDeviceAction ActionOnNextConnect { get; set; }
        public int? State { get; set; }

        /// <summary>
        /// The three nullable timestamps are marked UTC so that Apply can stamp them before they
        /// are converted to file times below.
        /// </summary>
        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime? FileModificationDate { get; set; }

        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime? LastKeyModification { get; set; }

        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime? LastKeyDeployment { get; set; }
        /// <summary>
        /// The key modules are non-nullable here, unlike DlsDeviceInfo, so a missing value shows as
        /// the enum default.
        /// </summary>
        public DlsKeyModule KeyModule1 { get; set; }
        public DlsKeyModule KeyModule2 { get; set; }

        /// <summary>
        /// Decodes Base64 and writes each byte as two lowercase hex digits; "AQ8=" gives bytes 01
        /// 0F, which become "010f".
        /// </summary>
        public string SipPasswordHashHex
        {
            get
            {
                // Whitespace-only counts as unset here, while IsNullOrEmpty_SipPasswordHash treats
                // it as set; text that is not Base64 throws a FormatException.
                if (!string.IsNullOrWhiteSpace(this.SipPasswordHash))
                {
                    var bytes = Convert.FromBase64String(this.SipPasswordHash);
                    var hex = new StringBuilder(bytes.Length*2);
                    foreach (byte b in bytes)
                    {
                        hex.AppendFormat("{0:x2}", b);
                    }
                    return hex.ToString();
                }
                return string.Empty;
            }
        }

        /// <summary>
        /// Returns the time as a Windows file time (100-nanosecond ticks), or 0 when the date is
        /// null.
        /// </summary>
        public long GetModificationFileTime()
        {
            return this.FileModificationDate != null ? this.FileModificationDate.Value.ToFileTimeUtc() : 0;
        }


        /// <summary>
        /// A null date and a real file time of 0 give the same result.
        /// </summary>
        public long GetLastKeyModificationFileTime()
        {
            return this.LastKeyModification != null ? this.LastKeyModification.Value.ToFileTimeUtc() : 0;
        }


        /// <summary>
        /// Same pattern as above: a null date yields 0.
        /// </summary>
        public long GetLastKeyDeploymentFileTime()
        {
            return this.LastKeyDeployment != null ? this.LastKeyDeployment.Value.ToFileTimeUtc() : 0;
        }

        #region IsNullOrEmpty Methods

        /// <summary>
        /// These checks treat a whitespace-only string as present.
        /// </summary>
        public bool IsNullOrEmptyMacAddress()
        {
            return string.IsNullOrEmpty(this.MacAddress);
        }

        public bool IsNullOrEmpty_TerminalId()
        {
            return string.IsNullOrEmpty(this.TerminalId);
        }

        public bool IsNullOrEmpty_SecureModePin()
        {
            return string.IsNullOrEmpty(this.SecureModePin);
        }

        public bool IsNullOrEmpty_SecureModeId()
        {
            return string.IsNullOrEmpty(this.SecureModeId);
        }

        public bool IsNullOrEmpty_SipDisplayName()
        {
            return string.IsNullOrEmpty(this.SipDisplayName);
        }

        public bool IsNullOrEmpty_SipUserID()
        {
            return string.IsNullOrEmpty(this.SipUserID);
        }

        public bool IsNullOrEmpty_SipPasswordHash()
        {
            return string.IsNullOrEmpty(this.SipPasswordHash);
        }

        public bool IsNullOrEmpty_SipTenantDomain()
        {
            return string.IsNullOrEmpty(this.SipTenantDomain);
        }

        public bool IsNullOrEmpty_SipName()
        {
            return string.IsNullOrEmpty(this.SipName);
        }

        public bool IsNullOrEmpty_RootCertThumbprint()
        {
            return string.IsNullOrEmpty(this.RootCertThumbprint);
        }

        public bool IsNullOrEmpty_SpareRootCertThumbprint()
        {
            return string.IsNullOrEmpty(this.SpareRootCertThumbprint);
        }

        public bool IsNullOrEmpty_HttpsRootCertThumbprint()
        {
            return string.IsNullOrEmpty(this.HttpsRootCertThumbprint);
        }

        public bool IsNullOrEmpty_FirmwareVersion()
        {
            return string.IsNullOrEmpty(this.FirmwareVersion);
        }

        #endregion IsNullOrEmpty Methods

        public int ReconnectionIntervalSeconds { get; set; }
    }

    /// <summary>
    /// A single programmable key of a user's device, located by module number and key index, with
    /// the function, label and number it dials.
    /// </summary>
    public class DlsDevicePhoneKeyConfiguration
    {
        public int UserID { get; set; }
        public int DeviceID { get; set; }
        public int KeyModule { get; set; }
        public int KeyIndex { get; set; }

        public PhoneKeyFunction Function { get; set; }
        public string Label { get; set; }
        public string DialNumber { get; set; }
    }
}
