/*
 * Carries an email as raw MIME bytes with its GUID, ticket ID and comments. The layout matches
 * MSG_EMail_GetOriginal_MimeMessage member for member.
 */
using wellevex.Messaging;
using wellevex.EMail;
using MimeKit;
using ProtoBuf;
using System;
using VellaTo;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_EMail_MimeMessage : MessageBase
    {
        [ProtoMember(1)]
        public string GUID;

        [ProtoMember(2)]
        public byte[] SerializedMessage;

        /// <summary>
        /// Not serialized. Each read parses SerializedMessage again, and any parsing exception is
        /// swallowed and turned into a null result.
        /// </summary>
        public MimeMessage Message
        {
            get
            {
                try
                {
                    return SerializedMessage.ToMimeMessage();
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        [ProtoMember(3)]
        public int TicketID { get; set; }

        [ProtoMember(4)]
        public List<Struct_Comment> Comments { get; set; }
    }
}
