/*
 * Declares the abstract ticket entry and its email and phone-call forms, plus the byte payload and
 * comment types they own. Each class serves two uses: EF Core persistence through Key, MaxLength
 * and navigation properties, and protobuf-net serialization through numbered ProtoMember fields.
 * Entry carries the fields common to every channel and registers Chat, PhoneCall and EMail as
 * protobuf subtypes, so a serialized Entry records which concrete type it was. Entry also acts as
 * an IComparer that orders entries by Start.
 */
using VellaTo;
using ProtoBuf;
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel.DataAnnotations;

namespace wellevex.Tickets
{
    /// <summary>
    /// A comment attached to an EMail: the comment fields come from Struct_Comment, and this class
    /// adds a database key and the link to its email.
    /// </summary>
    [ProtoContract(AsReferenceDefault = true)]
    [ProtoSerializeInheritedAsBase]
    public class EMailComment : Struct_Comment
    {
        [Key]
        public int ID { get; set; }
        /// <summary>
        /// Has no ProtoMember, so serialization skips the link back to the email and only EF Core
        /// uses it.
        /// </summary>
        public virtual EMail EMail { get; set; }
    }

    /// <summary>
    /// The ProtoInclude tags 100–102 must stay fixed and must not clash with Entry's own member
    /// numbers 1–12, or data serialized earlier no longer reads back as the right subtype.
    /// </summary>
    [ProtoContract]
    [ProtoInclude(100, typeof(Chat))]
    [ProtoInclude(101, typeof(PhoneCall))]
    [ProtoInclude(102, typeof(EMail))]
    public abstract class Entry : IComparer
    {
        /// <summary>
        /// Parameterless constructor used when EF Core or protobuf-net create an instance and then
        /// fill its properties.
        /// </summary>
        public Entry() { }
        /// <summary>
        /// Copies every argument into the matching property; ID stays 0 so the database can assign
        /// it on insert.
        /// </summary>
        public Entry(int ticketID, string conversationID, int skillID, int languageID, DateTime start, DateTime end, VellaTo.GeneralEnums.ChannelType channelType,
            string sender, string senderName, string agentID, string agentName, string GUID)
        {
            this.TicketID = ticketID;
            this.ConversationID = conversationID;
            this.SkillID = skillID;
            this.LanguageID = languageID;
            this.Start = start;
            this.End = end;
            this.ChannelType = channelType;
            this.Sender = sender;
            this.SenderName = senderName;
            this.AgentID = agentID;
            this.AgentName = agentName;
            this.GUID = GUID;
        }

        /// <summary>
        /// Unique identifier of the received or exchanged entry.
        /// </summary>
        [ProtoMember(1)]
        [Key]
        public int ID { get; set; }

        [ProtoMember(2)]
        [MaxLength(250)]
        public string ConversationID { get; set; }
        [ProtoMember(3)]
        public int SkillID { get; set; }
        [ProtoMember(4)]
        public int LanguageID { get; set; }
        [ProtoMember(5)]
        public DateTime Start { get; set; }
        [ProtoMember(6)]
        public DateTime End { get; set; }

        /// <summary>
        /// The type of communications channel that is used for exchange.
        /// </summary>
        [ProtoMember(7)]
        public VellaTo.GeneralEnums.ChannelType ChannelType { get; set; }
        [ProtoMember(8)]
        [MaxLength(250)]
        public string Sender { get; set; }
        [ProtoMember(9)]
        [MaxLength(250)]
        public string SenderName { get; set; }
        [ProtoMember(10)]
        [MaxLength(250)]
        public string AgentID { get; set; }
        [ProtoMember(11)]
        [MaxLength(250)]
        public string AgentName { get; set; }
        /// <summary>
        /// Neither Ticket nor TicketID has a ProtoMember, so a serialized entry does not carry its
        /// ticket link; by EF Core naming convention TicketID is the foreign key for Ticket.
        /// </summary>
        public Ticket Ticket { get; set; }
        public int TicketID { get; set; }

        [ProtoMember(12)]
        [MaxLength(250)]
        public string GUID { get; set; }

        /// <summary>
        /// Produces "channel:start From:name " with a trailing space, using localized parts; when
        /// SenderName is null or empty, Sender is shown, e.g. SenderName "" and Sender "a@b" end in
        /// ":a@b ".
        /// </summary>
        public override string ToString()
        {
            return string.Format("{0}:{1} {2}:{3} ", Localization.Localizer.Localize(ChannelType),
                                Localization.Localizer.Localize(Start),
                                Localization.Localizer.Localize("From"),
                                string.IsNullOrEmpty(SenderName)?Sender:SenderName
                                );
        }
        /// <summary>
        /// Orders by Start; equal starts return 0 and null entries sort before non-null ones.
        /// </summary>
        public int Compare(object x, object y)
        {
            // Worked cases: x null and y set gives 0 − 1 = −1; x set and y null gives 1 − 0 = 1;
            // both null gives 0. Non-null arguments that are not Entry objects fail on the cast.
            if (x == null || y == null)
            {
                return (x == null ? 0 : 1) - (y == null ? 0 : 1);
            } else if (((Entry)x).Start > ((Entry)y).Start)
            {
                return 1;
            } else
            {
                return ((Entry)x).Start == ((Entry)y).Start ? 0 : -1;
            }
        }

        /// <summary>
        /// A null or empty AgentID counts as a customer, and any other value as an agent.
        /// </summary>
        public SenderType SenderType()
        {
            if(string.IsNullOrEmpty(this.AgentID))
                return VellaTo.SenderType.Customer;
            else
                return VellaTo.SenderType.Agent;
        }
    }

    /// <summary>
    /// Raw email content for one EMail; OverwriteList tells protobuf-net to replace any existing
    /// Data instead of appending to it.
    /// </summary>
    [ProtoContract(AsReferenceDefault = true)]
    public class EMailData
    {
        [Key]
        [ProtoMember(1)]
        public int ID { get; set; }
        [ProtoMember(2, OverwriteList = true)]
        public byte[] Data { get; set; }

        /// <summary>
        /// PlainText has no ProtoMember, so it lives only in the database and is not serialized.
        /// </summary>
        public string PlainText { get; set; }
        /// <summary>
        /// EMailId is the foreign key for the EMail navigation below, by EF Core naming convention.
        /// </summary>
        public int EMailId { get; set; }
        public EMail EMail { get; set; }
    }

    [ProtoContract]
    public class PhoneCallData
    {
        public PhoneCallData() { }

        /// <summary>
        /// Links the payload back to its call so that EF Core sees both ends of the relation.
        /// </summary>
        public PhoneCallData(PhoneCall phoneCall, byte[] data)
        {
            PhoneCall = phoneCall;
            Data = data;
        }

        [Key]
        [ProtoMember(1)]
        public int ID { get; set; }
        [ProtoMember(2, OverwriteList = true)]
        public byte[] Data { get; set; }
        public int PhoneCallId { get; set; }
        public virtual PhoneCall PhoneCall { get; set; }
    }

    /// <summary>
    /// Member numbers restart at 1 here; protobuf-net keeps them apart from Entry's numbers because
    /// they travel inside the subtype's ProtoInclude field.
    /// </summary>
    [ProtoContract]
    public class EMail : Entry
    {
        /// <summary>
        /// The overall size of the email inc. meta information
        /// </summary>
        [ProtoMember(1)]
        public int EMailSize { get; set; }

        /// <summary>
        /// The conversationID an outgoing eMail is targeted at.
        /// </summary>
        [ProtoMember(2)]
        [MaxLength(250)]
        public string ReplyToConversationID { get; set; }
        [ProtoMember(3)]
        public EMailData EMailData { get; set; }
        [ProtoMember(4)]
        public WorkingState State { get; set; }
        [ProtoMember(5)]
        public string Subject { get; set; }
        [ProtoMember(6)]
        public string PlainText { get; set; }
        /// <summary>
        /// Comments have no ProtoMember and are loaded and saved only through EF Core.
        /// </summary>
        public virtual List<EMailComment> Comments { get; set; }
    }

    [ProtoContract]
    public class PhoneCall : Entry
    {
        public PhoneCall() { }

        public PhoneCall(int ticketID, string conversationID, int skillID, int languageID, DateTime start, DateTime end, VellaTo.GeneralEnums.ChannelType channelType,
            string sender, string senderName, string agentID, string agentName, string GUID, int fileSize, string fileExtension,
            TimeSpan recordedLength, byte[] data)
            : base(ticketID, conversationID, skillID, languageID, start, end, channelType, sender, senderName, agentID, agentName, GUID)
        {
            FileSize = fileSize;
            FileExtension = fileExtension;
            RecordedLength = recordedLength;
            // Creates the payload with a back reference to this call, so saving the call also
            // saves its recording bytes.
            PhoneCallData = new PhoneCallData(this, data);
        }
        /// <summary>
        /// The overall file size of the audio- or the screen recording
        /// </summary>
        [ProtoMember(1)]
        public int FileSize { get; set; }
        /// <summary>
        /// the file extensions of the streamed content
        /// </summary>
        [ProtoMember(2)]
        public string FileExtension { get; set; }
        /// <summary>
        /// Duration of the recording.
        /// </summary>
        [ProtoMember(3)]
        public TimeSpan RecordedLength { get; set; }
        [ProtoMember(4)]
        public PhoneCallData PhoneCallData { get; set; }
    }
}
