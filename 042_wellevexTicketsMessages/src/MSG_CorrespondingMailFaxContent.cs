/*
 * Protobuf message for a corresponding mail or fax item: its GUID, channel, email data, language
 * and skill IDs, receipt time, comments and sender type.
 */
using wellevex.Messaging;
using wellevex.Tickets;
using VellaTo;
using VellaTo.GeneralEnums;
using ProtoBuf;
using System;
using System.Collections.Generic;

namespace wellevex.Tickets.Messages
{
    [ProtoContract]
    public class MSG_CorrespondingMailFaxContent : MessageBase
    {
        [ProtoMember(1)]
        public string GUID { get; set; }

        [ProtoMember(2)]
        public ChannelType ChannelType { get; set; }

        [ProtoMember(3)]
        public EMailData Data { get; set; }

        [ProtoMember(4)]
        public int LanguageID { get; set; }

        [ProtoMember(5)]
        public int SkillID { get; set; }

        [ProtoMember(6)]
        public DateTime Recveived { get; set; }

        /// <summary>
        /// Members 1 to 8 use the same numbers and types as MSG_MailFaxContent, so both layouts
        /// stay wire-compatible.
        /// </summary>
        [ProtoMember(7)]
        public IEnumerable<Struct_Comment> Comments { get; set; }

        [ProtoMember(8)]
        public SenderType SenderType { get; set; }

    }
}
