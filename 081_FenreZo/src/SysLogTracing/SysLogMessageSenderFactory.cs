/*
 * Builds a new syslog sender from the SysLogConfiguration on every GetSender call, choosing UDP,
 * TCP or TLS-encrypted TCP by protocol name.
 */
using System;
using SyslogNet.Client.Transport;
using System.Security.Cryptography.X509Certificates;

namespace FenreZo.SysLogTracing
{
    public class SysLogMessageSenderFactory : ISysLogMessageSenderFactory
    {
        private readonly SysLogConfiguration configuration;

        public SysLogMessageSenderFactory(SysLogConfiguration configuration)
        {
            if (configuration == null)
                throw new ArgumentNullException("configuration");
            this.configuration = configuration;
        }

        public ISyslogMessageSender GetSender()
        {
            var serverName = this.configuration.ServerName;
            var serverPort = this.configuration.Port;

            // ToUpper makes the match case-insensitive, so "tcp" selects the TCP sender.
            switch(configuration.ComunicationProtocol.ToUpper())
            {
                case "UDP":
                    return new SyslogUdpSender(serverName, serverPort);
                case "TCP":
                    return new SyslogTcpSender(serverName, serverPort);
                case "TLS":
                    // The certificate is loaded from its file with the password on each call. A
                    // missing file or a wrong password throws here, and the dispatcher's catch
                    // turns that into a retry timer.
                    X509Certificate certificate = new X509Certificate(this.configuration.ClientCertificatePath, this.configuration.ClientCertificatePassword);
                    return new SyslogEncryptedTcpSender(serverName, serverPort, certificate, -1, false);
            }

            // Any other protocol name yields null. The dispatcher turns that into an exception and
            // a retry timer, and counts messages as lost.
            return null; // in this case, we got no sender...
        }
    }
}
