using System.Text;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Response parameters given to web server when it requests to what server to redirect a request
    /// </summary>
    public class RedirectInfo
    {
        /// <summary>
        ///     Gets or sets if redirect is required
        /// </summary>
        public bool RedirectRequired { get; set; }

        /// <summary>
        ///     Gets or sets the redirect destination address for application request
        /// </summary>
        public string InternalAddress { get; set; }

        /// <summary>
        ///     Gets or sets redirect destination address for sign-in request
        /// </summary>
        public string HostName { get; set; }

        /// <summary>
        ///     Gets or sets the value indicating whether single instance mode is enabled
        /// </summary>
        public bool SingleInstanceMode { get; set; }

        /// <summary>
        ///     Gets the string representation of this object
        /// </summary>
        public override string ToString()
        {
            // One "Name = value" line per property. A null address prints as nothing after the
            // equals sign.
            StringBuilder sb = new StringBuilder();

            sb.AppendLine(string.Format("RedirectRequired = {0}", this.RedirectRequired));
            sb.AppendLine(string.Format("InternalAddress = {0}", this.InternalAddress));
            sb.AppendLine(string.Format("HostName = {0}", this.HostName));
            sb.AppendLine(string.Format("SingleInstanceMode = {0}", this.SingleInstanceMode));

            return sb.ToString();
        }
    }
}
