/*
 * Maps a ticket to the "Ticket" table and to protobuf-net, grouping the phone calls, emails and
 * chats that belong to it through navigation lists.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using ProtoBuf;

namespace wellevex.Tickets
{
    [Table("Ticket")]
    [ProtoContract]
    public class Ticket
    {
        public Ticket() { }
        public Ticket(DateTime createdAt)
        {
            this.CreatedAt = createdAt;
        }

        [Key]
        [ProtoMember(1)]
        public int ID { get; set; }
        /// <summary>
        /// Display form of the ticket number, built on each read from the current
        /// Settings.TicketTAG, e.g. tag "TK#" and ID 42 give "TK#42", and a null tag gives just
        /// "42"; NotMapped keeps it out of the database.
        /// </summary>
        [NotMapped]
        public string TicketID
        {
            get
            {
                return Settings.TicketTAG + ID.ToString();
            }
        }
        [ProtoMember(2)]
        public DateTime CreatedAt { get; set; }
        [ProtoMember(3)]
        public virtual List<PhoneCall> PhoneCalls { get; set; }
        [ProtoMember(4)]
        public virtual List<EMail> EMails { get; set; }
        [ProtoMember(5)]
        public virtual List<Chat> Chats { get; set; }
    }
}
