// Stands in for ASP.NET SignalR 2 hubs: Hub, Hub<T>, HubName, the caller context, client proxies and groups.
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Threading.Tasks;
using Microsoft.AspNet.SignalR.Hosting;
using Microsoft.AspNet.SignalR.Hubs;

namespace Microsoft.AspNet.SignalR.Hubs
{
    public interface IHub : IDisposable
    {
        HubCallerContext Context { get; set; }
        IHubCallerConnectionContext<dynamic> Clients { get; set; }
        IGroupManager Groups { get; set; }
        Task OnConnected();
        Task OnReconnected();
        Task OnDisconnected(bool stopCalled);
    }

    /// <summary>The name clients use for the hub instead of its class name.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = false)]
    public sealed class HubNameAttribute : Attribute
    {
        public HubNameAttribute(string hubName)
        {
            if (string.IsNullOrEmpty(hubName)) throw new ArgumentNullException(nameof(hubName));
            HubName = hubName;
        }

        public string HubName { get; }
    }

    /// <summary>Proxies for calling methods on the hub's connected clients.</summary>
    public interface IHubConnectionContext<T>
    {
        T All { get; }
        T Client(string connectionId);
        T Group(string groupName);
    }

    /// <summary>Adds the calling connection's view: itself and everybody else.</summary>
    public interface IHubCallerConnectionContext<T> : IHubConnectionContext<T>
    {
        T Caller { get; }
        T Others { get; }
    }

    /// <summary>Resolves a send target to connection ids and queues the invocation on each.</summary>
    internal sealed class HubConnectionContext<T> : IHubCallerConnectionContext<T> where T : class
    {
        private readonly HubServer _server;
        private readonly string _hubName;
        private readonly string _callerId;

        internal HubConnectionContext(HubServer server, string hubName, string callerId)
        {
            _server = server;
            _hubName = hubName;
            _callerId = callerId;
        }

        public T All => Proxy(() => _server.ConnectionsOf(_hubName));
        public T Caller => Proxy(() => new[] { _callerId });
        public T Others => Proxy(() => _server.ConnectionsOf(_hubName).Where(id => id != _callerId));
        public T Client(string connectionId) => Proxy(() => new[] { connectionId });
        public T Group(string groupName) => Proxy(() => _server.GroupMembers(_hubName, groupName));

        private T Proxy(Func<IEnumerable<string>> targets)
        {
            Func<string, object[], Task> send = (method, args) => _server.SendToClients(targets(), _hubName, method, args);
            if (typeof(T) == typeof(object)) return (T)(object)new DynamicClientProxy(send);
            return (T)new TypedClientProxy(typeof(T), send).GetTransparentProxy();
        }
    }

    /// <summary>Any method called on it is sent to the clients (late-bound hubs).</summary>
    internal sealed class DynamicClientProxy : DynamicObject
    {
        private readonly Func<string, object[], Task> _send;
        internal DynamicClientProxy(Func<string, object[], Task> send) { _send = send; }

        public override bool TryInvokeMember(InvokeMemberBinder binder, object[] args, out object result)
        {
            result = _send(binder.Name, args);
            return true;
        }
    }

    /// <summary>Implements the client interface of a Hub&lt;T&gt;: each call is sent to the clients.</summary>
    internal sealed class TypedClientProxy : RealProxy
    {
        private readonly Func<string, object[], Task> _send;
        internal TypedClientProxy(Type clientInterface, Func<string, object[], Task> send) : base(clientInterface) { _send = send; }

        public override IMessage Invoke(IMessage msg)
        {
            var call = (IMethodCallMessage)msg;
            var sent = _send(call.MethodName, call.Args);
            var returnType = ((System.Reflection.MethodInfo)call.MethodBase).ReturnType;
            object ret = typeof(Task).IsAssignableFrom(returnType) ? sent : null;
            return new ReturnMessage(ret, null, 0, call.LogicalCallContext, call);
        }
    }
}

namespace Microsoft.AspNet.SignalR
{
    /// <summary>What the hub knows of the connection calling it.</summary>
    public class HubCallerContext
    {
        public HubCallerContext(string connectionId) { ConnectionId = connectionId; }
        public string ConnectionId { get; }
    }

    public interface IGroupManager
    {
        Task Add(string connectionId, string groupName);
        Task Remove(string connectionId, string groupName);
    }

    internal sealed class GroupManager : IGroupManager
    {
        private readonly HubServer _server;
        private readonly string _hubName;
        internal GroupManager(HubServer server, string hubName) { _server = server; _hubName = hubName; }

        public Task Add(string connectionId, string groupName)
        {
            _server.AddToGroup(_hubName, groupName, connectionId);
            return Task.FromResult(0);
        }

        public Task Remove(string connectionId, string groupName)
        {
            _server.RemoveFromGroup(_hubName, groupName, connectionId);
            return Task.FromResult(0);
        }
    }

    /// <summary>
    /// A hub: its public methods can be invoked by clients. A new instance serves each call and
    /// each connect/reconnect/disconnect event, and is disposed afterwards.
    /// </summary>
    public abstract class Hub : IHub
    {
        public HubCallerContext Context { get; set; }
        public IHubCallerConnectionContext<dynamic> Clients { get; set; }
        public IGroupManager Groups { get; set; }

        public virtual Task OnConnected() => Task.FromResult(0);
        public virtual Task OnReconnected() => Task.FromResult(0);
        public virtual Task OnDisconnected(bool stopCalled) => Task.FromResult(0);

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing) { }

        /// <summary>Set up by the host before a call; typed hubs replace the client proxies.</summary>
        internal virtual void Attach(HubServer server, string hubName, string connectionId)
        {
            Context = new HubCallerContext(connectionId);
            Clients = new HubConnectionContext<object>(server, hubName, connectionId);
            Groups = new GroupManager(server, hubName);
        }
    }

    /// <summary>A hub whose clients are called through the interface T.</summary>
    public abstract class Hub<T> : Hub where T : class
    {
        public new IHubCallerConnectionContext<T> Clients { get; set; }

        internal override void Attach(HubServer server, string hubName, string connectionId)
        {
            base.Attach(server, hubName, connectionId);
            Clients = new HubConnectionContext<T>(server, hubName, connectionId);
        }
    }
}
