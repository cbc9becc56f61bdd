/*
 * Shared filter set for ticket searches: a time window, a find ID, lists of channels, skills,
 * languages, agents and senders, and a working state.
 */
using wellevex.Messaging;
using VellaTo.GeneralEnums;
using ProtoBuf;
using System;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    /// <summary>
    /// Tags 100 and 101 mark the concrete subtype on the wire. Subclasses can then number their own
    /// members from 1 without clashing with the base's members 1 to 9.
    /// </summary>
    [ProtoContract]
    [ProtoInclude(100, typeof(MSG_Find_Tickets))]
    [ProtoInclude(101, typeof(MSG_Find_TicketsByTicketString))]
    public abstract class MSG_Find_Base : MessageBase
    {
        [ProtoMember(1)]
        public DateTime LowerTimeBound { get; set; }

        [ProtoMember(2)]
        public DateTime UpperTimeBound { get; set; }

        [ProtoMember(3)]
        public string FindID { get; set; }

        [ProtoMember(4)]
        public IEnumerable<ChannelType> ChannelType { get; set; }

        [ProtoMember(5)]
        public IEnumerable<int> Skills { get; set; }

        [ProtoMember(6)]
        public IEnumerable<int> Languages { get; set; }

        [ProtoMember(7)]
        public IEnumerable<long> Agents { get; set; }

        [ProtoMember(8)]
        public IEnumerable<String> Sender { get; set; }

        /// <summary>
        /// New instances start at WorkingState.Unknown instead of the enum's default.
        /// </summary>
        [ProtoMember(9)]
        public WorkingState WorkingState { get; set; } = WorkingState.Unknown;
    }

}
