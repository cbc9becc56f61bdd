/*
 * Requests a conversation's content, identified by its GUID string and a numeric ID.
 */
using wellevex.Messaging;
using wellevex.Tickets;
using ProtoBuf;
using System;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_Request_ConversationContent : MessageBase
    {
        [ProtoMember(1)]
        public String ConversationGUID { get; set; }


        [ProtoMember(2)]
        public int ID { get; set; }
    }
}
