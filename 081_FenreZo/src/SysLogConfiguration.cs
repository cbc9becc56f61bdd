/*
 * Configuration section naming the syslog server, the transport protocol, the port, a client
 * certificate for TLS and the reconnect interval; SysLogMessageSenderFactory reads it to build a
 * sender, and the dispatcher converts ReconnectInterval to seconds with TimeSpan.FromSeconds.
 */
using System.Configuration;

namespace FenreZo
{
    public class SysLogConfiguration : ConfigurationSection
    {
        #region Public Properties

        [ConfigurationProperty( "ServerName", DefaultValue = "localhost" )]
        public string ServerName
        {
            get { return (string)this["ServerName"]; }
            set { this["ServerName"] = value; }
        }

        /// <summary>
        /// SysLogMessageSenderFactory compares this in upper case and recognises UDP, TCP and TLS.
        /// </summary>
        [ConfigurationProperty( "ComunicationProtocol", DefaultValue = "UDP" )]
        public string ComunicationProtocol
        {
            get { return (string)this["ComunicationProtocol"]; }
            set { this["ComunicationProtocol"] = value; }
        }

        /// <summary>
        /// The default is written as a string; the configuration system converts it to int when the
        /// attribute is absent.
        /// </summary>
        [ConfigurationProperty( "Port", DefaultValue = "514" )]
        public int Port
        {
            get { return (int)this["Port"]; }
            set { this["Port"] = value; }
        }

        /// <summary>
        /// Read only when ComunicationProtocol is TLS, to load the X509 client certificate.
        /// </summary>
        [ConfigurationProperty("ClientCertificatePath", DefaultValue = "")]
        public string ClientCertificatePath
        {
            get { return (string)this["ClientCertificatePath"]; }
            set { this["ClientCertificatePath"] = value; }
        }

        [ConfigurationProperty("ClientCertificatePassword", DefaultValue = "")]
        public string ClientCertificatePassword
        {
            get { return (string)this["ClientCertificatePassword"]; }
            set { this["ClientCertificatePassword"] = value; }
        }

        [ConfigurationProperty( "ReconnectInterval", DefaultValue = "30" )]
        public int ReconnectInterval
        {
            get { return (int)this["ReconnectInterval"]; }
            set { this["ReconnectInterval"] = value; }
        }

        #endregion
        
        #region Public Methods

        /// <summary>
        /// Returning false lets the setters change values at run time instead of throwing.
        /// </summary>
        public override bool IsReadOnly()
        {
            return false;
        }

        #endregion
    }
}
