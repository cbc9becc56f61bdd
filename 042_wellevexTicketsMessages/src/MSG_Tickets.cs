/*
 * Returns a collection of tickets, tagged with the RequestID string it answers.
 */
using wellevex.Messaging;
using wellevex.Tickets;
using ProtoBuf;
using System;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_Tickets : MessageBase
    {
        [ProtoMember(1)]
        public IEnumerable<Ticket> Tickets { get; set; }

        [ProtoMember(2)]
        public String RequestID { get; set; }
    }
}
