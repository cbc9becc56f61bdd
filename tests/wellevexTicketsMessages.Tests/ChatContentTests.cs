using System.Collections.Generic;
using System.Linq;
using wellevex.Serializer;
using wellevex.Tickets;
using wellevex.Tickets.Messages;
using Xunit;

namespace wellevexTicketsMessages.Tests
{
    public class ChatContentTests
    {
        [Fact]
        public void Chat_messages_and_comments_come_back_on_the_received_chat()
        {
            var chat = new Chat
            {
                GUID = "c-1",
                ChatData = new List<ChatData> { new ChatData { PeerName = "Ann", Message = "Hello" } },
                ChatComments = new List<ChatComment> { new ChatComment { AgentName = "Bob", Comment = "VIP" } }
            };

            var received = ProtoBufSerializer.Deserialize<MSG_ChatContent>(ProtoBufSerializer.Serialize(new MSG_ChatContent { Chat = chat }));

            Assert.Equal("c-1", received.Chat.GUID);
            Assert.Equal(("Ann", "Hello"), (received.Chat.ChatData.Single().PeerName, received.Chat.ChatData.Single().Message));
            Assert.Equal(("Bob", "VIP"), (received.Chat.ChatComments.Single().AgentName, received.Chat.ChatComments.Single().Comment));
        }
    }
}
