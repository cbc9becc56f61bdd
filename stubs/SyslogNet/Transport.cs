// Stands in for SyslogNet.Client's senders: one message per UDP datagram (RFC 5426), octet-counted frames over TCP (RFC 6587) and TLS (RFC 5425).
using System;
using System.IO;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using SyslogNet.Client.Serialization;

namespace SyslogNet.Client.Transport
{
    public interface ISyslogMessageSender : IDisposable
    {
        void Send(SyslogMessage message, ISyslogMessageSerializer serializer);
    }

    public class SyslogUdpSender : ISyslogMessageSender
    {
        private readonly UdpClient udpClient;
        private readonly string hostname;
        private readonly int port;

        public SyslogUdpSender(string hostname, int port)
        {
            this.hostname = hostname;
            this.port = port;
            udpClient = new UdpClient();
            udpClient.Connect(hostname, port);
        }

        public void Send(SyslogMessage message, ISyslogMessageSerializer serializer)
        {
            using (var datagram = new MemoryStream())
            {
                serializer.Serialize(message, datagram);
                udpClient.Send(datagram.ToArray(), (int)datagram.Length);
            }
        }

        public void Dispose() => udpClient.Close();

        public override string ToString() => $"udp://{hostname}:{port}";
    }

    public class SyslogTcpSender : ISyslogMessageSender
    {
        private readonly TcpClient tcpClient;
        protected readonly string hostname;
        protected readonly int port;
        protected Stream transportStream;

        public SyslogTcpSender(string hostname, int port)
        {
            this.hostname = hostname;
            this.port = port;
            tcpClient = new TcpClient();
            tcpClient.Connect(hostname, port);
            transportStream = tcpClient.GetStream();
        }

        // Octet counting: MSG-LEN SP SYSLOG-MSG.
        public void Send(SyslogMessage message, ISyslogMessageSerializer serializer)
        {
            using (var body = new MemoryStream())
            {
                serializer.Serialize(message, body);
                var prefix = System.Text.Encoding.ASCII.GetBytes(body.Length + " ");
                transportStream.Write(prefix, 0, prefix.Length);
                body.WriteTo(transportStream);
                transportStream.Flush();
            }
        }

        public void Dispose()
        {
            transportStream?.Dispose();
            tcpClient.Close();
        }

        public override string ToString() => $"tcp://{hostname}:{port}";
    }

    public class SyslogEncryptedTcpSender : SyslogTcpSender
    {
        private readonly bool ignoreChainErrors;

        public SyslogEncryptedTcpSender(string hostname, int port, X509Certificate clientCertificate, int timeout = -1, bool ignoreChainErrors = false)
            : base(hostname, port)
        {
            this.ignoreChainErrors = ignoreChainErrors;
            var sslStream = new SslStream(transportStream, false, ValidateServerCertificate);
            sslStream.ReadTimeout = timeout;
            sslStream.WriteTimeout = timeout;
            var clientCertificates = new X509CertificateCollection();
            if (clientCertificate != null) clientCertificates.Add(clientCertificate);
            sslStream.AuthenticateAsClient(hostname, clientCertificates, SslProtocols.Tls12, false);
            transportStream = sslStream;
        }

        private bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors errors)
        {
            return errors == SslPolicyErrors.None || (ignoreChainErrors && errors == SslPolicyErrors.RemoteCertificateChainErrors);
        }

        public override string ToString() => $"tls://{hostname}:{port}";
    }
}
