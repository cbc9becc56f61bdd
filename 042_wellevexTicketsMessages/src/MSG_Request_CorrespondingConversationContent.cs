/*
 * Requests the content of a corresponding conversation, identified by GUID and numeric ID.
 */
using wellevex.Messaging;
using System;

namespace wellevex.Tickets.Messages
{
    [ProtoBuf.ProtoContract]
    public class MSG_Request_CorrespondingConversationContent : MessageBase
    {
        [ProtoBuf.ProtoMember(1)]
        public String ConversationGUID { get; set; }

        [ProtoBuf.ProtoMember(2)]
        public int ID { get; set; }
    }
}
