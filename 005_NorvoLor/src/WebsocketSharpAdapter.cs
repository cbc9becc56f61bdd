/*
 * Provides two factories for the Phoenix websocket interface. One wraps a websocket-sharp
 * connection opened on the configured address, and the other wraps a new .NET ClientWebSocket;
 * both pass the configuration on to their adapter.
 */
using Phoenix;
using System.Net.WebSockets;

namespace NorvoLor
{
    public sealed class WebsocketSharpFactory: IWebsocketFactory
    {
        public IWebsocket Build(WebsocketConfiguration config)
        {
            // The configured Uri is passed to websocket-sharp as its absolute string.
            return new WebsocketSharpAdapter(
                new WebSocketSharp.WebSocket(config.uri.AbsoluteUri),
                config
            );
        }
    }

    public sealed class ClientWebSocketFactory : IWebsocketFactory
    {
        public IWebsocket Build(WebsocketConfiguration config)
        {
            return new ClientWebSocketAdapter(new ClientWebSocket(), config, true);
        }
    }
}
