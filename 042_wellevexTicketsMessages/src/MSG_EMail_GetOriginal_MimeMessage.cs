/*
 * Carries an original email as raw MIME bytes with its GUID, ticket ID and comments. Only the
 * bytes travel; Message parses them on demand.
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
    public class MSG_EMail_GetOriginal_MimeMessage : MessageBase
    {
        [ProtoMember(1)]
        public string GUID;

        [ProtoMember(2)]
        public byte[] SerializedMessage;

        /// <summary>
        /// Has no ProtoMember, so it is never serialized. Each read parses SerializedMessage again
        /// via ToMimeMessage, and any exception becomes null, so callers must check for null.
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
