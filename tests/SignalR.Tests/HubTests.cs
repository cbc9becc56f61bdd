using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using Microsoft.AspNet.SignalR;
using Microsoft.AspNet.SignalR.Client;
using Microsoft.AspNet.SignalR.Client.Transports;
using Microsoft.AspNet.SignalR.Hubs;
using Microsoft.Owin.Hosting;
using Owin;
using Xunit;

namespace SignalR.Tests
{
    public class Startup
    {
        public void Configuration(IAppBuilder app)
        {
            app.UseCors(Microsoft.Owin.Cors.CorsOptions.AllowAll);
            app.MapSignalR();
        }
    }

    public interface IEchoClient
    {
        void Notify(string text, int number);
    }

    [HubName("echoHub")]
    public class EchoHub : Hub<IEchoClient>
    {
        public Task<int> Add(int a, int b) => Task.Run(() => a + b);
        public int Add(int a, int b, int c) => a + b + c;
        public void Broadcast(string text) => Clients.All.Notify(text, text.Length);
        public Task<string> Fail() => Task.Run(new Func<string>(() => throw new ApplicationException("boom")));
    }

    public class LateBoundHub : Hub
    {
        internal static readonly ConcurrentQueue<string> Events = new ConcurrentQueue<string>();

        public override Task OnConnected() { Events.Enqueue("connected " + Context.ConnectionId); return base.OnConnected(); }
        public override Task OnDisconnected(bool stopCalled) { Events.Enqueue("disconnected " + Context.ConnectionId + " " + stopCalled); return base.OnDisconnected(stopCalled); }
        public Task Join(string group) => Groups.Add(Context.ConnectionId, group);
        public void ToGroup(string group, string text) => Clients.Group(group).said(text);
        public void ToMe(string text) => Clients.Client(Context.ConnectionId).said("me:" + text);
    }

    public class HubTests
    {
        private static string FreeUrl()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return "http://127.0.0.1:" + port;
        }

        [Fact]
        public async Task ClientInvokesHubMethodsAndReceivesPushedCalls()
        {
            var url = FreeUrl();
            using (WebApp.Start(url))
            using (var connection = new HubConnection(url))
            {
                var hub = connection.CreateHubProxy("echoHub");
                var received = new TaskCompletionSource<string>();
                hub.On<string, int>("Notify", (text, number) => received.TrySetResult(text + "/" + number));
                await connection.Start();

                Assert.Equal(5, await hub.Invoke<int>("Add", 2, 3));
                Assert.Equal(6, await hub.Invoke<int>("add", 1, 2, 3));
                await hub.Invoke("Broadcast", "hello");
                Assert.Same(received.Task, await Task.WhenAny(received.Task, Task.Delay(10000)));
                Assert.Equal("hello/5", await received.Task);
            }
        }

        [Fact]
        public async Task FailingOrUnknownMethodsFailTheInvocation()
        {
            var url = FreeUrl();
            using (WebApp.Start(url))
            using (var connection = new HubConnection(url))
            {
                var hub = connection.CreateHubProxy("echoHub");
                await connection.Start(new LongPollingTransport());

                var failed = await Assert.ThrowsAnyAsync<Exception>(() => hub.Invoke<string>("Fail"));
                Assert.Contains("Fail", failed.Message);
                var unknown = await Assert.ThrowsAnyAsync<Exception>(() => hub.Invoke("Missing"));
                Assert.Contains("Missing", unknown.Message);
            }
        }

        [Fact]
        public async Task LateBoundHubReachesGroupsAndSingleClientsOverLongPolling()
        {
            var url = FreeUrl();
            using (WebApp.Start(url))
            {
                var member = new HubConnection(url);
                var other = new HubConnection(url);
                var memberHub = member.CreateHubProxy("LateBoundHub");
                var otherHub = other.CreateHubProxy("lateBoundHub");
                var memberGot = new BlockingCollection<string>();
                var otherGot = new BlockingCollection<string>();
                memberHub.On<string>("said", memberGot.Add);
                otherHub.On<string>("said", otherGot.Add);
                await member.Start(new LongPollingTransport());
                await other.Start(new ServerSentEventsTransport());

                await memberHub.Invoke("Join", "team");
                await otherHub.Invoke("ToGroup", "team", "hi team");
                await otherHub.Invoke("ToMe", "x");
                Assert.True(memberGot.TryTake(out var text, TimeSpan.FromSeconds(10)));
                Assert.Equal("hi team", text);
                Assert.True(otherGot.TryTake(out text, TimeSpan.FromSeconds(10)));
                Assert.Equal("me:x", text);
                Assert.Empty(memberGot);

                var id = member.ConnectionId;
                Assert.Contains("connected " + id, LateBoundHub.Events);
                member.Stop();
                for (var i = 0; i < 50 && !LateBoundHub.Events.Contains("disconnected " + id + " True"); i++) await Task.Delay(100);
                Assert.Contains("disconnected " + id + " True", LateBoundHub.Events);
                other.Stop();
            }
        }
    }
}
