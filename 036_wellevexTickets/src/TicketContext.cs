/*
 * EF Core context for the ticket store. OnModelCreating runs the base setup and then adds
 * single-column, non-unique indexes on the columns of chats, emails and phone calls that are used
 * for filtering. Everything else, such as keys, relations and column lengths, comes from
 * conventions and the annotations on the model classes. The DbSet properties expose the queryable
 * tables, and the caller supplies the provider and connection through the options.
 */
using Microsoft.EntityFrameworkCore;

namespace wellevex.Tickets
{
    #region TicketContext
    public class TicketContext : DbContext
    {
        /// <summary>
        /// All configuration, such as provider and connection string, comes through the options
        /// passed to the base class.
        /// </summary>
        public TicketContext(DbContextOptions<TicketContext> contextOptions) : base(contextOptions)
        {

        }

        #region OnModelCreating
        /// <summary>
        /// Base setup runs first; the three helpers then each configure their own entity types.
        /// </summary>
        protected override void OnModelCreating(ModelBuilder modelBuilder)
        {
            base.OnModelCreating(modelBuilder);
            createChatModel(modelBuilder);
            createEMailModel(modelBuilder);
            createPhoneCallModel(modelBuilder);
        }
        #endregion

        #region createModelFuncs
        private void createEMailModel(ModelBuilder modelBuilder)
        {
            // Each HasIndex call makes its own single-column index, so a query filtering on
            // several columns at once gets no composite index from this code.
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.AgentID);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.AgentName);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.ChannelType);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.ConversationID);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.End);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.GUID);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.LanguageID);
            // ReplyToConversationID exists only on EMail and so has no counterpart in the chat and
            // phone-call indexes.
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.ReplyToConversationID);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.Sender);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.SenderName);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.SkillID);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.Start);
            // State is an enum, stored and indexed as its underlying number by default.
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.State);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.Subject);
            modelBuilder.Entity<EMail>()
                        .HasIndex(EMail => EMail.TicketID);
        }

        /// <summary>
        /// Indexes the same columns shared with Entry as for emails, leaving out the email-only
        /// fields.
        /// </summary>
        private void createPhoneCallModel(ModelBuilder modelBuilder)
        {
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.AgentID);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.AgentName);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.ChannelType);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.ConversationID);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.End);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.GUID);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.LanguageID);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.Sender);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.SenderName);
            modelBuilder.Entity<PhoneCall>()
                        .HasIndex(PhoneCall => PhoneCall.SkillID);
            modelBuilder.Entity<PhoneCall>().
                        HasIndex(PhoneCall => PhoneCall.Start);
            modelBuilder.Entity<PhoneCall>().
                        HasIndex(PhoneCall => PhoneCall.TicketID);
        }

        /// <summary>
        /// Also indexes the chat's message rows and comment rows, since those types are configured
        /// only here.
        /// </summary>
        private void createChatModel(ModelBuilder modelbuilder)
        {
            modelbuilder.Entity<Chat>()
                       .HasIndex(Chat => Chat.AgentID);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.AgentName);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.ChannelType);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.ConversationID);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.End);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.GUID);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.LanguageID);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.Sender);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.SenderName);
            modelbuilder.Entity<Chat>()
                        .HasIndex(Chat => Chat.SkillID);
            modelbuilder.Entity<Chat>().
                        HasIndex(Chat => Chat.Start);
            modelbuilder.Entity<Chat>().
                        HasIndex(Chat => Chat.TicketID);

            // Transcript lookups by conversation, participant type, peer name and time can use
            // these indexes.
            modelbuilder.Entity<ChatData>().
                        HasIndex(ChatData => ChatData.ConversationID);
            modelbuilder.Entity<ChatData>().
                        HasIndex(ChatData => ChatData.ParticipantType);
            modelbuilder.Entity<ChatData>().
                        HasIndex(ChatData => ChatData.PeerName);
            modelbuilder.Entity<ChatData>().
                        HasIndex(ChatData => ChatData.Time);

            // Comment indexes support lookups by author and by comment date.
            modelbuilder.Entity<ChatComment>().
                        HasIndex(ChatComment => ChatComment.AgentName);
            modelbuilder.Entity<ChatComment>().
                        HasIndex(ChatComment => ChatComment.CommentDate);
            modelbuilder.Entity<ChatComment>().
                        HasIndex(ChatComment => ChatComment.ID);
        }
        #endregion


        #region DBSETTINGS
        /// <summary>
        /// EMailData, PhoneCallData and EMailComment have no DbSet, but EF Core still maps them
        /// because navigation properties reach them.
        /// </summary>
        public DbSet<Ticket> Ticket { get; set; }
        public DbSet<Chat> Chat { get; set; }
        public DbSet<ChatData> ChatData { get; set; }
        public DbSet<ChatComment> ChatComment { get; set; }
        public DbSet<EMail> EMail { get; set; }
        public DbSet<PhoneCall> PhoneCall { get; set; }
        #endregion
    }

    #endregion 
}
