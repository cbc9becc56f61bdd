/*
 * Ticket search by numeric ticket IDs, adding member 1 to the filters inherited from
 * MSG_Find_Base.
 */
using wellevex.Messaging;
using VellaTo.GeneralEnums;
using ProtoBuf;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_Find_Tickets : MSG_Find_Base
    {

        [ProtoMember(1)]
        public IEnumerable<int> TicketIDs { get; set; }

    }
}
