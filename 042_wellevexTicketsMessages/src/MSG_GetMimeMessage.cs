/*
 * Carries a MIME message as raw bytes with its message ID and comments. Unlike the email messages,
 * it offers no parsed MimeMessage property.
 */
using wellevex.Messaging;
using wellevex.Tickets;
using VellaTo;
using MimeKit;
using ProtoBuf;
using System;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_GetMimeMessage : MessageBase
    {
        [ProtoMember(1)]
        public String MessageID;

        [ProtoMember(2)]
        public byte[] SerializedMimeMessage;

        [ProtoMember(3)]
        public IEnumerable<Struct_Comment> Comments;
    }
}
