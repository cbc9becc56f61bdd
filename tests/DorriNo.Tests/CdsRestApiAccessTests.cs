using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using DorriNo.CdsApi;
using Xunit;

namespace DorriNo.Tests
{
    public class CdsRestApiAccessTests
    {
        // The configuration service's answers, by method and path below the API's base address.
        private static readonly Dictionary<string, string> Answers = new Dictionary<string, string>
        {
            { "POST windowslogin/AcquireToken", "{\"UserId\":7,\"AccessToken\":\"tok-7\"}" },
            { "GET user/7/federationconfig", "{\"FederationEnabled\":true,\"TenantDomain\":\"t1\",\"Confirmed\":true,\"OperatorTenant\":true}" },
            { "GET user/7", "{\"MessagingSystem\":2}" },
        };

        [Fact]
        public void TokenAndFederationConfigAreReadFromTheService()
        {
            var port = FreePort();
            var baseAddress = $"http://127.0.0.1:{port}/IpPbx/Client/v1.0/";
            var seen = new List<string>();
            using (var http = new HttpListener())
            {
                http.Prefixes.Add(baseAddress);
                http.Start();
                Task.Run(() => Serve(http, baseAddress, seen, 3));

                using (var access = new CdsRestApiAccess(new CdsRestApiConfiguration()) { PbxUser = "alice" })
                {
                    // The line manager that would give the server, user and login mode is a COM class; the test
                    // stands in for it with the HTTP client those settings lead to.
                    typeof(CdsRestApiAccess).GetField("httpClient", BindingFlags.NonPublic | BindingFlags.Instance)
                        .SetValue(access, new HttpClient(new HttpClientHandler { UseProxy = false }) { BaseAddress = new Uri(baseAddress) });

                    Assert.Equal("tok-7", access.RetrieveToken().AccessToken);
                    Assert.Equal(2, access.RetrieveMessagingSystemVersion());
                }

                Assert.Equal(new[] { "POST windowslogin/AcquireToken {\"UserName\":\"alice\"} ", "GET user/7/federationconfig  bearer tok-7", "GET user/7  bearer tok-7" }, seen);
            }
        }

        [Fact]
        public void WithoutTheLineManagerThereIsNoToken()
        {
            using (var access = new CdsRestApiAccess(new CdsRestApiConfiguration()))
            {
                Assert.Null(access.RetrieveToken());
                Assert.Equal(0, access.RetrieveMessagingSystemVersion());
            }
        }

        private static void Serve(HttpListener http, string baseAddress, List<string> seen, int count)
        {
            for (var i = 0; i < count; i++)
            {
                var context = http.GetContext();
                var path = context.Request.Url.AbsoluteUri.Substring(baseAddress.Length);
                var body = new StreamReader(context.Request.InputStream).ReadToEnd();
                seen.Add($"{context.Request.HttpMethod} {path} {body} {context.Request.Headers["Authorization"]}");
                var bytes = Encoding.UTF8.GetBytes(Answers[$"{context.Request.HttpMethod} {path}"]);
                context.Response.ContentType = "application/json";
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        private static int FreePort()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }
    }
}
