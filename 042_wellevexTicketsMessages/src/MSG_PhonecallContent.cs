/*
 * Carries the phone call records belonging to one conversation, identified by ConversationID.
 */
using wellevex.Messaging;
using ProtoBuf;
using System;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_PhonecallContent : MessageBase
    {
        [ProtoMember(1)]
        public String ConversationID { get; set; }

        /// <summary>
        /// With AsReference, protobuf-net keeps object identity, so a PhoneCall that appears twice
        /// is shared after reading.
        /// </summary>
        [ProtoMember(2, AsReference = true)]
        public System.Collections.Generic.IEnumerable<wellevex.Tickets.PhoneCall> Data { get; set; }
    }
}
