using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using VellaTo.AlarmSystem;
using VellaTo.ConversationMessaging;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralMessaging;
using wellevex;
using wellevex.Client;
using wellevex.Messaging;
using wellevex.Messaging.Mappings;
using wellevex.Messaging.Serializer;
using Xunit;

namespace wellevexClient.Tests
{
    public class ClientAPITests
    {
        private static TraceSwitch TestSwitch = new TraceSwitch("ClientTest", "", "Off");

        static ClientAPITests()
        {
            MessageSerializer.Initalize(new List<MessageMapping>
            {
                new MessageMapping(31001, typeof(MSG_Request_Server_Data)),
                new MessageMapping(31002, typeof(MSG_PopupMessage)),
            });
        }

        // Connects straight to one server, as the agent and wallboard connections do once a
        // dispatcher has named it.
        private class DirectConnection : ClientServerConnection
        {
            public DirectConnection(object messageHandler)
            {
                Trace = wellevex.Tracing.TraceObjects.DefaultTrace;
                MessageDispatcher = new MessageDispatcher(messageHandler, Trace);
            }

            public void Connect(int port)
            {
                TCPConnection = new TCPConnection("MSG-Test:", ref TestSwitch);
                TCPConnection.ConnectedEvent += (s, e) => RaiseConnectedEvent();
                TCPConnection.ConnectionLostEvent += (s, e) => { IsRegistered = false; RaiseDisconnectedEvent(UnregisterReason.ConnectionLost); };
                TCPConnection.Connect("127.0.0.1", port, null, 0, MessageDispatcher);
            }
        }

        private class TestClient : ClientAPI
        {
            public TestClient()
            {
                ClientServerConnection = new DirectConnection(this);
                ClientServerConnection.ConnectedEvent += ClientServerConnection_ConnectedEvent;
                ClientServerConnection.DisconnectedEvent += ClientServerConnection_DisconnectedEvent;
            }

            public override void Request_Register()
            {
                SendMessage(new MSG_Request_Server_Data());
            }
        }

        // Server side: answers the client's request with a popup message, then closes.
        private class Server : IHandleMessage
        {
            public TCPConnection Connection;
            public object HandleMessage(MessageBase message, bool localOnly = false)
            {
                if (message is MSG_Request_Server_Data)
                {
                    Connection.SendMessage(new MSG_PopupMessage { PopupHead = "Head", PopupBody = "Body", IconType = EventLogType.Warning });
                    Connection.CloseWithDelay(500);
                }
                return null;
            }
        }

        [Fact]
        public void ClientConnectsReceivesAndIsDisconnectedWhenTheServerCloses()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            var client = new TestClient();
            var connected = new ManualResetEventSlim();
            var popup = new ManualResetEventSlim();
            var disconnected = new ManualResetEventSlim();
            PopupMessageEventArgs received = null;
            DisconnectEventArgs disconnect = null;
            client.Connected += (s, e) => connected.Set();
            client.PopupMessageReceived += (s, e) => { received = e; popup.Set(); };
            client.Disconnected += (s, e) => { disconnect = e; disconnected.Set(); };
            try
            {
                ((DirectConnection)client.ClientServerConnection).Connect(port);
                Socket socket = listener.AcceptSocket();
                var server = new Server();
                server.Connection = new TCPConnection("MSG-SRV-Test:", ref TestSwitch, "Server: ", socket);
                server.Connection.StartMessaging(server);

                Assert.True(connected.Wait(10000), "Connected");
                Assert.True(popup.Wait(10000), "PopupMessageReceived");
                Assert.Equal("Body", received.PopupBody);
                Assert.True(disconnected.Wait(15000), "Disconnected");
                Assert.Equal(UnregisterReason.ConnectionLost, disconnect.Reason);
                Assert.False(client.IsRegistered);
            }
            finally
            {
                client.Stop();
                listener.Stop();
            }
        }

        [Fact]
        public void UnregisteredConversationLeavesTheListAndIsReported()
        {
            var client = new ClientAPI();
            var conversation = new Struct_Conversation { GUID = "g-1" };
            client.Conversations.Add(conversation);
            Struct_Conversation reported = null;
            client.ConversationUnregistered += (s, e) => reported = e.Conversation;

            client.HandleMessage(new MSG_Conversation_Unregister { GUID = "g-1", Reason = UnregisterReason.Normal });
            client.HandleMessage(new MSG_Conversation_Unregister { GUID = "unknown" });

            Assert.Same(conversation, reported);
            Assert.False(client.Conversations.ContainsKey("g-1"));
        }
    }
}
