// Stands in for the ASP.NET SignalR 2 self-hosted server: its HTTP protocol (negotiate, connect, send, poll) on HttpListener.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Microsoft.AspNet.SignalR.Hosting
{
    /// <summary>
    /// Serves every Hub in the loaded assemblies under one path. Transports: serverSentEvents and
    /// longPolling (negotiate offers no websockets). Hub calls arrive by POST /send; calls to clients
    /// are queued per connection and written out by the connection's transport request.
    /// </summary>
    internal sealed class HubServer : IDisposable
    {
        internal const string PathKey = "signalr.Path";
        internal const string CorsKey = "cors.Options";

        private static readonly TimeSpan KeepAliveTimeout = TimeSpan.FromSeconds(20);
        private static readonly TimeSpan KeepAliveInterval = TimeSpan.FromSeconds(KeepAliveTimeout.TotalSeconds / 3);
        private static readonly TimeSpan DisconnectTimeout = TimeSpan.FromSeconds(30);
        private static readonly TimeSpan ConnectionTimeout = TimeSpan.FromSeconds(110);

        private readonly HttpListener _listener = new HttpListener();
        private readonly CancellationTokenSource _stop = new CancellationTokenSource();
        private readonly JsonSerializer _serializer = new JsonSerializer();
        private readonly ConcurrentDictionary<string, Connection> _connections = new ConcurrentDictionary<string, Connection>();
        private readonly ConcurrentDictionary<string, HashSet<string>> _groups = new ConcurrentDictionary<string, HashSet<string>>(StringComparer.Ordinal);
        private readonly Dictionary<string, Type> _hubs;
        private readonly string _signalRPath;
        private readonly bool _cors;
        private string _path;
        private Timer _sweeper;

        internal HubServer(IDictionary<string, object> properties)
        {
            _signalRPath = properties.TryGetValue(PathKey, out var p) ? (string)p : null;
            _cors = properties.ContainsKey(CorsKey);
            _hubs = new Dictionary<string, Type>(StringComparer.OrdinalIgnoreCase);
            foreach (var type in UsingAssemblies().SelectMany(LoadableTypes))
            {
                if (!type.IsPublic || type.IsAbstract || !typeof(Hub).IsAssignableFrom(type)) continue;
                var name = type.GetCustomAttribute<Hubs.HubNameAttribute>()?.HubName ?? type.Name;
                _hubs[name] = type;
            }
        }

        /// <summary>The loaded assemblies that reference this one: only they can hold hubs or a Startup.</summary>
        internal static IEnumerable<Assembly> UsingAssemblies()
        {
            var self = typeof(HubServer).Assembly.GetName().Name;
            return AppDomain.CurrentDomain.GetAssemblies()
                .Where(a => !a.IsDynamic && a.GetReferencedAssemblies().Any(r => r.Name == self));
        }

        internal static IEnumerable<Type> LoadableTypes(Assembly assembly)
        {
            try { return assembly.GetTypes(); }
            catch (ReflectionTypeLoadException ex) { return ex.Types.Where(t => t != null); }
            catch (Exception) { return Type.EmptyTypes; }
        }

        internal void Start(string url)
        {
            var prefix = url.EndsWith("/") ? url : url + "/";
            var basePath = new Uri(prefix.Replace("://*", "://localhost").Replace("://+", "://localhost")).AbsolutePath.TrimEnd('/');
            _path = _signalRPath == null ? null : basePath + _signalRPath;
            _listener.Prefixes.Add(prefix);
            _listener.Start();
            _sweeper = new Timer(_ => Sweep(), null, TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(5));
            Task.Run(AcceptLoop);
        }

        public void Dispose()
        {
            if (_stop.IsCancellationRequested) return;
            _stop.Cancel();
            _sweeper?.Dispose();
            try { _listener.Close(); } catch (ObjectDisposedException) { }
        }

        private async Task AcceptLoop()
        {
            while (!_stop.IsCancellationRequested)
            {
                HttpListenerContext context;
                try { context = await _listener.GetContextAsync().ConfigureAwait(false); }
                catch (Exception) when (!_stop.IsCancellationRequested) { continue; }
                catch (Exception) { return; }
                var _ = Task.Run(() => Handle(context));
            }
        }

        // ---- HTTP ----

        private async Task Handle(HttpListenerContext context)
        {
            var request = context.Request;
            var response = context.Response;
            try
            {
                var origin = request.Headers["Origin"];
                if (_cors && origin != null)
                {
                    response.AddHeader("Access-Control-Allow-Origin", origin);
                    response.AddHeader("Access-Control-Allow-Credentials", "true");
                    if (request.HttpMethod == "OPTIONS" && request.Headers["Access-Control-Request-Method"] != null)
                    {
                        response.AddHeader("Access-Control-Allow-Methods", request.Headers["Access-Control-Request-Method"]);
                        var headers = request.Headers["Access-Control-Request-Headers"];
                        if (headers != null) response.AddHeader("Access-Control-Allow-Headers", headers);
                        return;
                    }
                }

                var path = request.Url.AbsolutePath;
                if (_path == null || !path.StartsWith(_path + "/", StringComparison.OrdinalIgnoreCase))
                {
                    response.StatusCode = 404;
                    return;
                }
                var query = request.QueryString;
                var operation = path.Substring(_path.Length + 1).Trim('/').ToLowerInvariant();
                switch (operation)
                {
                    case "negotiate":
                        ResolveHubs(query["connectionData"]);
                        var id = Guid.NewGuid().ToString();
                        await WriteJson(response, new JObject
                        {
                            ["Url"] = _path,
                            ["ConnectionToken"] = id,
                            ["ConnectionId"] = id,
                            ["KeepAliveTimeout"] = KeepAliveTimeout.TotalSeconds,
                            ["DisconnectTimeout"] = DisconnectTimeout.TotalSeconds,
                            ["ConnectionTimeout"] = ConnectionTimeout.TotalSeconds,
                            ["TryWebSockets"] = false,
                            ["ProtocolVersion"] = query["clientProtocol"] ?? "1.5",
                            ["TransportConnectTimeout"] = 5.0,
                            ["LongPollDelay"] = 0.0,
                        });
                        break;
                    case "ping":
                        await WriteJson(response, new JObject { ["Response"] = "pong" });
                        break;
                    case "connect":
                    case "reconnect":
                    case "poll":
                        await Transport(response, query, operation);
                        break;
                    case "start":
                        await WriteJson(response, new JObject { ["Response"] = "started" });
                        break;
                    case "send":
                        string body;
                        using (var reader = new StreamReader(request.InputStream, Encoding.UTF8)) body = await reader.ReadToEndAsync();
                        var data = JObject.Parse(FormValue(body, "data"));
                        await WriteJson(response, await Invoke(query["connectionToken"], data));
                        break;
                    case "abort":
                        if (_connections.TryRemove(query["connectionToken"] ?? "", out var aborted)) await Disconnect(aborted, true);
                        break;
                    default:
                        response.StatusCode = 404;
                        break;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("SignalR: " + ex);
                try { response.StatusCode = 500; } catch (InvalidOperationException) { }
            }
            finally
            {
                try { response.Close(); } catch (Exception) { }
            }
        }

        private static string FormValue(string body, string key)
        {
            foreach (var pair in body.Split('&'))
            {
                var eq = pair.IndexOf('=');
                if (eq > 0 && WebUtility.UrlDecode(pair.Substring(0, eq)) == key) return WebUtility.UrlDecode(pair.Substring(eq + 1));
            }
            throw new InvalidDataException("The request has no '" + key + "' field.");
        }

        private static async Task WriteJson(HttpListenerResponse response, JObject value)
        {
            var bytes = Encoding.UTF8.GetBytes(value.ToString(Formatting.None));
            response.ContentType = "application/json; charset=UTF-8";
            response.ContentLength64 = bytes.Length;
            await response.OutputStream.WriteAsync(bytes, 0, bytes.Length);
        }

        /// <summary>Hub names from the connectionData query value, as registered.</summary>
        private List<string> ResolveHubs(string connectionData)
        {
            var names = new List<string>();
            if (string.IsNullOrEmpty(connectionData)) return names;
            foreach (var hub in JArray.Parse(connectionData).OfType<JObject>())
            {
                var name = (string)hub.GetValue("name", StringComparison.OrdinalIgnoreCase);
                var entry = _hubs.Keys.FirstOrDefault(k => string.Equals(k, name, StringComparison.OrdinalIgnoreCase));
                if (entry == null) throw new InvalidOperationException("'" + name + "' Hub could not be resolved.");
                names.Add(entry);
            }
            return names;
        }

        // ---- transports ----

        /// <summary>
        /// connect and reconnect open the transport; with longPolling, connect answers at once with the
        /// init message and poll/reconnect wait for messages. serverSentEvents keeps one stream open.
        /// </summary>
        private async Task Transport(HttpListenerResponse response, System.Collections.Specialized.NameValueCollection query, string operation)
        {
            var id = query["connectionToken"] ?? throw new InvalidDataException("No connection token.");
            Connection connection;
            bool isNew;
            lock (_connections)
            {
                isNew = !_connections.TryGetValue(id, out connection);
                if (isNew) _connections[id] = connection = new Connection(id, ResolveHubs(query["connectionData"]));
            }
            if (isNew) await RaiseEvent(connection, hub => operation == "connect" ? hub.OnConnected() : hub.OnReconnected());
            else if (operation == "reconnect") await RaiseEvent(connection, hub => hub.OnReconnected());

            var generation = connection.BeginTransport();
            try
            {
                var transport = query["transport"];
                if (transport == "longPolling")
                {
                    var batch = operation == "connect" ? null : await connection.Next(ConnectionTimeout, generation, _stop.Token);
                    var message = Envelope(connection, batch);
                    if (operation == "connect") message["S"] = 1;
                    await WriteJson(response, message);
                }
                else if (transport == "serverSentEvents")
                {
                    response.ContentType = "text/event-stream";
                    response.SendChunked = true;
                    response.AddHeader("Cache-Control", "no-cache");
                    var stream = response.OutputStream;
                    await WriteEvent(stream, "initialized");
                    if (operation == "connect")
                    {
                        var init = Envelope(connection, null);
                        init["S"] = 1;
                        await WriteEvent(stream, init.ToString(Formatting.None));
                    }
                    while (!_stop.IsCancellationRequested && connection.IsCurrent(generation))
                    {
                        var batch = await connection.Next(KeepAliveInterval, generation, _stop.Token);
                        if (!connection.IsCurrent(generation)) break;
                        await WriteEvent(stream, batch == null ? "{}" : Envelope(connection, batch).ToString(Formatting.None));
                    }
                }
                else
                {
                    response.StatusCode = 400;
                }
            }
            catch (Exception ex) when (ex is IOException || ex is HttpListenerException || ex is ObjectDisposedException)
            {
                // The client went away; the connection times out unless it reconnects.
            }
            finally
            {
                connection.EndTransport();
            }
        }

        private static JObject Envelope(Connection connection, List<JToken> batch)
        {
            return new JObject { ["C"] = connection.Cursor, ["M"] = new JArray(batch ?? new List<JToken>()) };
        }

        private static async Task WriteEvent(Stream stream, string data)
        {
            var bytes = Encoding.UTF8.GetBytes("data: " + data + "\n\n");
            await stream.WriteAsync(bytes, 0, bytes.Length);
            await stream.FlushAsync();
        }

        /// <summary>Drops connections that have had no transport for longer than the disconnect timeout.</summary>
        private void Sweep()
        {
            foreach (var connection in _connections.Values.Where(c => c.IsIdleFor(DisconnectTimeout)).ToList())
            {
                if (_connections.TryRemove(connection.Id, out _)) Disconnect(connection, false).Wait();
            }
        }

        private async Task Disconnect(Connection connection, bool stopCalled)
        {
            connection.BeginTransport();
            foreach (var members in _groups.Values)
                lock (members) members.Remove(connection.Id);
            await RaiseEvent(connection, hub => hub.OnDisconnected(stopCalled));
        }

        // ---- hubs ----

        private async Task RaiseEvent(Connection connection, Func<Hub, Task> raise)
        {
            foreach (var hubName in connection.Hubs)
            {
                using (var hub = (Hub)Activator.CreateInstance(_hubs[hubName]))
                {
                    hub.Attach(this, hubName, connection.Id);
                    try { await raise(hub); }
                    catch (Exception ex) { System.Diagnostics.Trace.WriteLine("SignalR: " + ex); }
                }
            }
        }

        /// <summary>
        /// Runs the hub method named in the invocation: matched by name (any case) and argument count;
        /// where several overloads match, the first whose parameters take the arguments. A returned
        /// task is awaited and its result sent back.
        /// </summary>
        private async Task<JObject> Invoke(string connectionId, JObject data)
        {
            var hubName = (string)data["H"];
            var methodName = (string)data["M"];
            var args = data["A"] as JArray ?? new JArray();
            var result = new JObject { ["I"] = data["I"] };
            if (hubName == null || !_hubs.TryGetValue(hubName, out var hubType))
            {
                result["E"] = "'" + hubName + "' Hub could not be resolved.";
                return result;
            }
            hubName = _hubs.Keys.First(k => string.Equals(k, hubName, StringComparison.OrdinalIgnoreCase));

            MethodInfo method = null;
            object[] values = null;
            foreach (var candidate in hubType.GetMethods(BindingFlags.Public | BindingFlags.Instance))
            {
                var declared = candidate.GetBaseDefinition().DeclaringType;
                if (candidate.IsSpecialName || declared == typeof(object) || declared.Assembly == typeof(Hub).Assembly) continue;
                var parameters = candidate.GetParameters();
                if (!string.Equals(candidate.Name, methodName, StringComparison.OrdinalIgnoreCase) || parameters.Length != args.Count) continue;
                try
                {
                    values = parameters.Select((p, i) => args[i].ToObject(p.ParameterType, _serializer)).ToArray();
                    method = candidate;
                    break;
                }
                catch (Exception) { }
            }
            if (method == null)
            {
                result["E"] = "'" + methodName + "' method could not be resolved on hub '" + hubName + "'.";
                return result;
            }

            var hub = (Hub)Activator.CreateInstance(hubType);
            try
            {
                hub.Attach(this, hubName, connectionId);
                var returned = method.Invoke(hub, values);
                if (returned is Task task)
                {
                    await task;
                    returned = method.ReturnType.IsGenericType ? method.ReturnType.GetProperty("Result").GetValue(task) : null;
                }
                if (method.ReturnType != typeof(void) && method.ReturnType != typeof(Task))
                    result["R"] = returned == null ? JValue.CreateNull() : JToken.FromObject(returned, _serializer);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("SignalR: " + ex);
                result["E"] = "There was an error invoking Hub method '" + hubName + "." + method.Name + "'.";
            }
            finally
            {
                hub.Dispose();
            }
            return result;
        }

        // ---- sending to clients ----

        internal Task SendToClients(IEnumerable<string> connectionIds, string hubName, string method, object[] args)
        {
            var message = new JObject
            {
                ["H"] = hubName,
                ["M"] = method,
                ["A"] = new JArray(args.Select(a => a == null ? JValue.CreateNull() : JToken.FromObject(a, _serializer))),
            };
            foreach (var id in connectionIds.ToList())
                if (id != null && _connections.TryGetValue(id, out var connection)) connection.Enqueue(message);
            return Task.FromResult(0);
        }

        internal IEnumerable<string> ConnectionsOf(string hubName) =>
            _connections.Values.Where(c => c.Hubs.Contains(hubName)).Select(c => c.Id).ToList();

        internal IEnumerable<string> GroupMembers(string hubName, string groupName)
        {
            if (!_groups.TryGetValue(hubName + "." + groupName, out var members)) return new string[0];
            lock (members) return members.ToList();
        }

        internal void AddToGroup(string hubName, string groupName, string connectionId)
        {
            var members = _groups.GetOrAdd(hubName + "." + groupName, _ => new HashSet<string>());
            lock (members) members.Add(connectionId);
        }

        internal void RemoveFromGroup(string hubName, string groupName, string connectionId)
        {
            if (_groups.TryGetValue(hubName + "." + groupName, out var members))
                lock (members) members.Remove(connectionId);
        }

        /// <summary>
        /// One client connection: its hubs, the messages waiting for its transport, and which
        /// transport request is current (a newer one ends the older).
        /// </summary>
        private sealed class Connection
        {
            private readonly object _gate = new object();
            private List<JToken> _pending = new List<JToken>();
            private TaskCompletionSource<bool> _signal = new TaskCompletionSource<bool>();
            private long _sent;
            private int _generation;
            private int _active;
            private DateTime _lastSeen = DateTime.UtcNow;

            internal Connection(string id, List<string> hubs)
            {
                Id = id;
                Hubs = hubs;
            }

            internal string Id { get; }
            internal List<string> Hubs { get; }
            internal string Cursor { get { lock (_gate) return _sent.ToString(); } }

            internal void Enqueue(JToken message)
            {
                lock (_gate) _pending.Add(message);
                Wake();
            }

            internal int BeginTransport()
            {
                int generation;
                lock (_gate) { generation = ++_generation; _active++; _lastSeen = DateTime.UtcNow; }
                Wake();
                return generation;
            }

            internal void EndTransport()
            {
                lock (_gate) { _active--; _lastSeen = DateTime.UtcNow; }
            }

            internal bool IsCurrent(int generation) { lock (_gate) return generation == _generation; }

            internal bool IsIdleFor(TimeSpan timeout)
            {
                lock (_gate) return _active <= 0 && DateTime.UtcNow - _lastSeen > timeout;
            }

            /// <summary>The waiting messages, or null when none came within the wait or a newer transport took over.</summary>
            internal async Task<List<JToken>> Next(TimeSpan wait, int generation, CancellationToken cancel)
            {
                Task signal;
                lock (_gate)
                {
                    if (generation == _generation && _pending.Count > 0) return Take();
                    signal = _signal.Task;
                }
                await Task.WhenAny(signal, Task.Delay(wait, cancel)).ConfigureAwait(false);
                lock (_gate) return generation == _generation && _pending.Count > 0 ? Take() : null;
            }

            private List<JToken> Take()
            {
                var batch = _pending;
                _pending = new List<JToken>();
                _sent += batch.Count;
                _lastSeen = DateTime.UtcNow;
                return batch;
            }

            private void Wake()
            {
                TaskCompletionSource<bool> signal;
                lock (_gate) { signal = _signal; _signal = new TaskCompletionSource<bool>(); }
                signal.TrySetResult(true);
            }
        }
    }
}
