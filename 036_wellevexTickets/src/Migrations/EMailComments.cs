/*
 * Adds a nullable binary Comments column to the EMailData table and records the model as it stands
 * after that change. Up adds the column without a default, so rows already in EMailData get null
 * there. Down drops the column together with whatever was stored in it. BuildTargetModel restates
 * every entity and then every relationship. It has no ChatComment entity and sets only the SQL
 * Server value-generation annotation, because both of those come with ChatComments, which sorts
 * after this step.
 */
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;
using System;

namespace wellevex.Tickets.Migrations
{
    /// <summary>
    /// Binds the migration to TicketContext. Once applied, the ID is recorded in EF Core's history
    /// table, and because it sorts before ChatComments it runs first of the two.
    /// </summary>
    [DbContext(typeof(TicketContext))]
    [Migration("20170306154436_EMailComments")]
    public class EMailComments : Migration
    {
        /// <summary>
        /// Only EMailData is altered, so existing email, chat and call rows keep all their other
        /// values.
        /// </summary>
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // nullable: true lets the column be added to a table that already holds rows, since no
            // value has to be supplied for them.
            migrationBuilder.AddColumn<byte[]>(
                name: "Comments",
                table: "EMailData",
                nullable: true);
        }

        /// <summary>
        /// Dropping the column discards every comment blob. Running Up afterwards brings the column
        /// back with null in every row.
        /// </summary>
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.DropColumn(
                name: "Comments",
                table: "EMailData");
        }

        /// <summary>
        /// Describes the complete model once this migration is applied, naming entities by string
        /// so the description does not follow later changes to the classes.
        /// </summary>
        protected override void BuildTargetModel(ModelBuilder modelBuilder)
        {
            // Only the SQL Server strategy is set at model level here, so this description carries
            // no Npgsql value-generation annotation.
            modelBuilder
                .HasAnnotation("ProductVersion", "1.1.0-rtm-22752")
                .HasAnnotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn);

            // Chat's strings are capped at 250 characters, except PreviewText, and every indexed
            // column gets its own single-column index.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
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

            // ChatData links to Chat through a nullable ChatID, so a message row may exist without
            // a chat.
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

            // EMail shares AgentID, ChannelType, ConversationID, Start, End, TicketID and the
            // other common columns with Chat and PhoneCall. It adds EMailSize, PlainText,
            // ReplyToConversationID, State and Subject.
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

            // Comments appears here as byte[] with no required flag, matching the nullable column
            // that Up adds.
            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Comments");

                    b.Property<byte[]>("Data");

                    b.Property<int>("EMailId");

                    b.Property<string>("PlainText");

                    b.HasKey("ID");

                    // A unique EMailId means each EMail has at most one EMailData row, which the
                    // one-to-one relationship below relies on.
                    b.HasIndex("EMailId")
                        .IsUnique();

                    b.ToTable("EMailData");
                });

            // Beside the common columns, PhoneCall adds FileExtension, FileSize and the
            // RecordedLength TimeSpan.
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

                    // Uniqueness on PhoneCallId gives each PhoneCall at most one PhoneCallData
                    // row.
                    b.HasIndex("PhoneCallId")
                        .IsUnique();

                    b.ToTable("PhoneCallData");
                });

            // Ticket holds only its key and CreatedAt. The channel entities point at it, not the
            // other way round.
            modelBuilder.Entity("wellevex.Tickets.Ticket", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<DateTime>("CreatedAt");

                    b.HasKey("ID");

                    b.ToTable("Ticket");
                });

            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    // Deleting a Ticket cascades to its Chats, and the EMail and PhoneCall blocks
                    // below do the same for those entities.
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Chats")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.ChatData", b =>
                {
                    // No delete behavior is configured for ChatData, unlike the cascades that
                    // start from Ticket.
                    b.HasOne("wellevex.Tickets.Chat", "Chat")
                        .WithMany("ChatData")
                        .HasForeignKey("ChatID");
                });

            modelBuilder.Entity("wellevex.Tickets.EMail", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("EMails")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    // EMailData is the dependent side holding EMailId. A Ticket delete therefore
                    // reaches EMail and then EMailData, removing the stored comments with it.
                    b.HasOne("wellevex.Tickets.EMail", "EMail")
                        .WithOne("EMailData")
                        .HasForeignKey("wellevex.Tickets.EMailData", "EMailId")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.PhoneCall", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("PhoneCalls")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.PhoneCallData", b =>
                {
                    // PhoneCallData has the same one-to-one cascade from PhoneCall that EMailData
                    // has from EMail.
                    b.HasOne("wellevex.Tickets.PhoneCall", "PhoneCall")
                        .WithOne("PhoneCallData")
                        .HasForeignKey("wellevex.Tickets.PhoneCallData", "PhoneCallId")
                        .OnDelete(DeleteBehavior.Cascade);
                });
        }
    }
}
