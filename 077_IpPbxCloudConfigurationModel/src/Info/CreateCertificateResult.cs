using System;
using System.Collections.Generic;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Represents the outcome of a new certificate creation request.
    /// </summary>
    public class CreateCertificateResult
    {
        /// <summary>
        ///     True if new certificate was successfully created and installed
        /// </summary>
        public bool Succeded { get; set; }

        /// <summary>
        ///     The period of possible retry (if can be retried)
        /// </summary>
        public TimeSpan RetryPossibleAfter { get; set; }

        /// <summary>
        ///     The reason of the failure
        /// </summary>
        public CreateCertificateFailure Reason { get; set; }

        /// <summary>
        ///     The devices that were abandoned
        /// </summary>
        public ICollection<DlsDeviceInfo> AbandonedDevices { get; set; }

        /// <summary>
        ///     A detailed information about this failure
        /// </summary>
        public string ReasonText { get; set; }
    }
}
