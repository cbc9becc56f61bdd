/*
 * Adds three columns to the ChatComment table: two nullable text columns and one non-nullable date
 * column that has a default value. Down drops exactly those three columns again. BuildTargetModel
 * records the whole entity model as it stands after this step. In that model Ticket is the parent
 * of Chat, EMail and PhoneCall, Chat is the parent of ChatComment and ChatData, and EMail and
 * PhoneCall each own a single data row. EF Core calls Up when the migration is applied and Down
 * when it is reverted.
 */
using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;
using Npgsql.EntityFrameworkCore.PostgreSQL.Metadata;
using Microsoft.EntityFrameworkCore.Infrastructure;
using wellevex.Tickets;

namespace wellevex.Tickets.Migrations
{
    /// <summary>
    /// The attributes tie this migration to TicketContext and give it its id. EF orders migrations
    /// by that id, so the numeric prefix decides where this one runs in the sequence.
    /// </summary>
    [DbContext(typeof(TicketContext))]
    [Migration("20170321094706_ChatComments_Update_1")]
    public class ChatComments_Update_1 : Migration
    {
        /// <summary>
        /// Runs the three AddColumn operations in order against the existing ChatComment table.
        /// Rows that already exist keep their data and receive either null or the default value in
        /// the new columns.
        /// </summary>
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // Nullable, so existing rows need no value and simply read back AgentName as null.
            migrationBuilder.AddColumn<string>(
                name: "AgentName",
                table: "ChatComment",
                nullable: true);

            migrationBuilder.AddColumn<string>(
                name: "Comment",
                table: "ChatComment",
                nullable: true);

            // The column is non-nullable, so existing rows must be given a value. The default is
            // year 1, January 1, midnight, which equals DateTime.MinValue. Comments created before
            // this migration will therefore read back with CommentDate == DateTime.MinValue until
            // they are updated.
            migrationBuilder.AddColumn<DateTime>(
                name: "CommentDate",
                table: "ChatComment",
                nullable: false,
                defaultValue: new DateTime(1, 1, 1, 0, 0, 0, 0, DateTimeKind.Unspecified));
        }

        /// <summary>
        /// Reverses Up column by column. Whatever was stored in AgentName, Comment and CommentDate
        /// is lost when the migration is rolled back.
        /// </summary>
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.DropColumn(
                name: "AgentName",
                table: "ChatComment");

            migrationBuilder.DropColumn(
                name: "Comment",
                table: "ChatComment");

            migrationBuilder.DropColumn(
                name: "CommentDate",
                table: "ChatComment");
        }

        /// <summary>
        /// Describes the full model this migration targets, not only the columns it changes. It
        /// must match the entity configuration at this point so that the next migration is computed
        /// as a difference from this state.
        /// </summary>
        protected override void BuildTargetModel(ModelBuilder modelBuilder)
        {
            // Both the SQL Server and the Npgsql value-generation annotations are set to HiLo.
            // Each provider reads only the annotation with its own prefix, so the same model works
            // on either database.
            modelBuilder
                .HasAnnotation("ProductVersion", "1.1.1")
                .HasAnnotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.SequenceHiLo)
                .HasAnnotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SequenceHiLo);

            // Chat stores one conversation on a ticket. Its identifier and name strings are capped
            // at 250 characters, while PreviewText has no length limit. Almost every scalar column
            // gets its own index, and the key ID is the one exception.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    // With the HiLo strategy, new IDs come from a database sequence in reserved
                    // blocks rather than from an identity column. EF can therefore assign a key
                    // before the insert is sent.
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentID")
                        .HasMaxLength(250);

                    b.Property<string>("AgentName")
                        .HasMaxLength(250);

                    b.Property<int>("ChannelType");

                    b.Property<string>("ConversationID")
                        .HasMaxLength(250);

                    b.Property<DateTime>("End");

                    b.Property<string>("GUID")
                        .HasMaxLength(250);

                    b.Property<int>("LanguageID");

                    b.Property<string>("PreviewText");

                    b.Property<string>("Sender")
                        .HasMaxLength(250);

                    b.Property<string>("SenderName")
                        .HasMaxLength(250);

                    b.Property<int>("SkillID");

                    b.Property<DateTime>("Start");

                    b.Property<int>("TicketID");

                    b.HasKey("ID");

                    b.HasIndex("AgentID");

                    b.HasIndex("AgentName");

                    b.HasIndex("ChannelType");

                    b.HasIndex("ConversationID");

                    b.HasIndex("End");

                    b.HasIndex("GUID");

                    b.HasIndex("LanguageID");

                    b.HasIndex("Sender");

                    b.HasIndex("SenderName");

                    b.HasIndex("SkillID");

                    b.HasIndex("Start");

                    b.HasIndex("TicketID");

                    b.ToTable("Chat");
                });

            // The three properties added by Up appear here. ChatID is an int?, so a comment row
            // may exist without a chat, and the index on ChatID supports looking up the comments
            // of one chat.
            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    // Unlike Chat.AgentName, this property has no HasMaxLength, which matches the
                    // unbounded text column created in Up.
                    b.Property<string>("AgentName");

                    b.Property<int?>("ChatID");

                    b.Property<string>("Comment");

                    // A non-nullable DateTime here matches nullable: false in Up. That is why Up
                    // needed a default value for rows that already existed.
                    b.Property<DateTime>("CommentDate");

                    b.HasKey("ID");

                    b.HasIndex("ChatID");

                    b.ToTable("ChatComment");
                });

            // ChatData holds the individual messages of a chat. Each message has a participant
            // type, a peer name, raw and plain text, and a timestamp, and all of these except the
            // texts are indexed.
            modelBuilder.Entity("wellevex.Tickets.ChatData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<int?>("ChatID");

                    b.Property<string>("ConversationID")
                        .HasMaxLength(250);

                    b.Property<string>("Message");

                    b.Property<int>("ParticipantType");

                    b.Property<string>("PeerName")
                        .HasMaxLength(250);

                    b.Property<string>("PlainText");

                    b.Property<DateTime>("Time");

                    b.HasKey("ID");

                    b.HasIndex("ChatID");

                    b.HasIndex("ConversationID");

                    b.HasIndex("ParticipantType");

                    b.HasIndex("PeerName");

                    b.HasIndex("Time");

                    b.ToTable("ChatData");
                });

            // EMail has the same header columns as Chat and adds EMailSize, ReplyToConversationID,
            // State and Subject. Subject has no length cap but is still indexed.
            modelBuilder.Entity("wellevex.Tickets.EMail", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentID")
                        .HasMaxLength(250);

                    b.Property<string>("AgentName")
                        .HasMaxLength(250);

                    b.Property<int>("ChannelType");

                    b.Property<string>("ConversationID")
                        .HasMaxLength(250);

                    b.Property<int>("EMailSize");

                    b.Property<DateTime>("End");

                    b.Property<string>("GUID")
                        .HasMaxLength(250);

                    b.Property<int>("LanguageID");

                    b.Property<string>("PlainText");

                    b.Property<string>("ReplyToConversationID")
                        .HasMaxLength(250);

                    b.Property<string>("Sender")
                        .HasMaxLength(250);

                    b.Property<string>("SenderName")
                        .HasMaxLength(250);

                    b.Property<int>("SkillID");

                    b.Property<DateTime>("Start");

                    b.Property<int>("State");

                    b.Property<string>("Subject");

                    b.Property<int>("TicketID");

                    b.HasKey("ID");

                    b.HasIndex("AgentID");

                    b.HasIndex("AgentName");

                    b.HasIndex("ChannelType");

                    b.HasIndex("ConversationID");

                    b.HasIndex("End");

                    b.HasIndex("GUID");

                    b.HasIndex("LanguageID");

                    b.HasIndex("ReplyToConversationID");

                    b.HasIndex("Sender");

                    b.HasIndex("SenderName");

                    b.HasIndex("SkillID");

                    b.HasIndex("Start");

                    b.HasIndex("State");

                    b.HasIndex("Subject");

                    b.HasIndex("TicketID");

                    b.ToTable("EMail");
                });

            // EMailData keeps the binary content and the comments of one email apart from the
            // EMail row. The EMail table therefore stays small, while the large byte arrays live
            // in a separate row.
            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Comments");

                    b.Property<byte[]>("Data");

                    b.Property<int>("EMailId");

                    b.Property<string>("PlainText");

                    b.HasKey("ID");

                    // The unique index allows at most one EMailData row per EMail, which enforces
                    // the one-to-one relationship declared further down.
                    b.HasIndex("EMailId")
                        .IsUnique();

                    b.ToTable("EMailData");
                });

            // PhoneCall uses the same header columns as Chat and adds recording details.
            // RecordedLength is stored as a TimeSpan, and FileSize and FileExtension describe the
            // audio held in PhoneCallData.
            modelBuilder.Entity("wellevex.Tickets.PhoneCall", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentID")
                        .HasMaxLength(250);

                    b.Property<string>("AgentName")
                        .HasMaxLength(250);

                    b.Property<int>("ChannelType");

                    b.Property<string>("ConversationID")
                        .HasMaxLength(250);

                    b.Property<DateTime>("End");

                    b.Property<string>("FileExtension");

                    b.Property<int>("FileSize");

                    b.Property<string>("GUID")
                        .HasMaxLength(250);

                    b.Property<int>("LanguageID");

                    b.Property<TimeSpan>("RecordedLength");

                    b.Property<string>("Sender")
                        .HasMaxLength(250);

                    b.Property<string>("SenderName")
                        .HasMaxLength(250);

                    b.Property<int>("SkillID");

                    b.Property<DateTime>("Start");

                    b.Property<int>("TicketID");

                    b.HasKey("ID");

                    b.HasIndex("AgentID");

                    b.HasIndex("AgentName");

                    b.HasIndex("ChannelType");

                    b.HasIndex("ConversationID");

                    b.HasIndex("End");

                    b.HasIndex("GUID");

                    b.HasIndex("LanguageID");

                    b.HasIndex("Sender");

                    b.HasIndex("SenderName");

                    b.HasIndex("SkillID");

                    b.HasIndex("Start");

                    b.HasIndex("TicketID");

                    b.ToTable("PhoneCall");
                });

            modelBuilder.Entity("wellevex.Tickets.PhoneCallData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Data");

                    b.Property<int>("PhoneCallId");

                    b.HasKey("ID");

                    // As with EMailData, the unique index limits each PhoneCall to a single
                    // PhoneCallData row.
                    b.HasIndex("PhoneCallId")
                        .IsUnique();

                    b.ToTable("PhoneCallData");
                });

            // Ticket carries only its key and CreatedAt. The chats, emails and calls link to it
            // through their own TicketID columns.
            modelBuilder.Entity("wellevex.Tickets.Ticket", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<DateTime>("CreatedAt");

                    b.HasKey("ID");

                    b.ToTable("Ticket");
                });

            // Relationships are configured in a second pass, after every entity's properties are
            // declared, so each navigation can refer to any entity. Here a Ticket has many Chats
            // through TicketID, with SetNull as the delete behavior.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Chats")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.SetNull);
                });

            // Links ChatComment to its Chat through the nullable ChatID. No OnDelete is given, so
            // EF's default for an optional relationship applies.
            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    b.HasOne("wellevex.Tickets.Chat", "Chat")
                        .WithMany("ChatComments")
                        .HasForeignKey("ChatID");
                });

            modelBuilder.Entity("wellevex.Tickets.ChatData", b =>
                {
                    b.HasOne("wellevex.Tickets.Chat", "Chat")
                        .WithMany("ChatData")
                        .HasForeignKey("ChatID");
                });

            modelBuilder.Entity("wellevex.Tickets.EMail", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("EMails")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.SetNull);
                });

            // This is a one-to-one relationship with the foreign key on the EMailData side.
            // HasForeignKey names the dependent type explicitly because WithOne alone does not say
            // which end holds the key.
            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.HasOne("wellevex.Tickets.EMail", "EMail")
                        .WithOne("EMailData")
                        .HasForeignKey("wellevex.Tickets.EMailData", "EMailId")
                        .OnDelete(DeleteBehavior.SetNull);
                });

            modelBuilder.Entity("wellevex.Tickets.PhoneCall", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("PhoneCalls")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.SetNull);
                });

            // Uses the same one-to-one pattern as EMailData: PhoneCallData carries PhoneCallId as
            // the foreign key, and it is backed by the unique index declared above.
            modelBuilder.Entity("wellevex.Tickets.PhoneCallData", b =>
                {
                    b.HasOne("wellevex.Tickets.PhoneCall", "PhoneCall")
                        .WithOne("PhoneCallData")
                        .HasForeignKey("wellevex.Tickets.PhoneCallData", "PhoneCallId")
                        .OnDelete(DeleteBehavior.SetNull);
                });
        }
    }
}
