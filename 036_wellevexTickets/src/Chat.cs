using VellaTo;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralEnums;
using ProtoBuf;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace wellevex.Tickets
{
    /// <summary>
    /// Chat messages and comments are not protobuf members; only the preview text travels with the
    /// serialized entry.
    /// </summary>
    [ProtoContract]
    public class Chat : Entry
    {
        public virtual List<ChatData> ChatData { get; set; }
        public virtual List<ChatComment> ChatComments { get; set; }
        [ProtoMember(1)]
        public string PreviewText { get; set; }
    }

    /// <summary>
    /// AsReferenceDefault makes protobuf-net keep object identity, so a comment referenced twice is
    /// written once.
    /// </summary>
    [ProtoContract(AsReferenceDefault = true)]
    [ProtoSerializeInheritedAsBase]
    public class ChatComment : Struct_Comment
    {
        [Key]
        public int ID { get; set; }
        public virtual Chat Chat { get; set; }
    }

    /// <summary>
    /// Holds a single message exchanged within a chat.
    /// </summary>
    [ProtoContract(AsReferenceDefault = true)]
    public class ChatData
    {
        [Key]
        [ProtoMember(1)]
        public int ID { get; set; }
        [ProtoMember(2)]
        [MaxLength(250)]
        public string PeerName { get; set; }
        [ProtoMember(3)]
        public string Message { get; set; }

        /// <summary>
        /// PlainText is stored in the database but has no ProtoMember, so it is lost on
        /// serialization.
        /// </summary>
        public string PlainText { get; set; }
        [ProtoMember(4)]
        public DateTime Time { get; set; }
        [ProtoMember(5)]
        public ParticipantType ParticipantType { get; set; }
        [ProtoMember(6)]
        [MaxLength(250)]
        public string ConversationID { get; set; }
        /// <summary>
        /// The supervisor's intrusion mode the message was sent in; not stored in the database, so a transcript read back from it has None.
        /// </summary>
        [ProtoMember(7)]
        [System.ComponentModel.DataAnnotations.Schema.NotMapped]
        public IntrusionMode IntrusionMode { get; set; }
        public virtual Chat Chat { get; set; }
    }
}
