/*
 * Ticket search by ticket ID strings instead of numbers, otherwise using the same filters as
 * MSG_Find_Base.
 */
using wellevex.Messaging;
using VellaTo.GeneralEnums;
using ProtoBuf;
using System;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_Find_TicketsByTicketString : MSG_Find_Base
    {
        [ProtoMember(1)]
        public IEnumerable<String> TicketIDs { get; set; }
    }
}
