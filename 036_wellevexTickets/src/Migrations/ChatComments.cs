/*
 * Adds a ChatComment table to the ticket database and records the full entity model as it stands
 * afterwards. Up creates the table with a database-generated integer key and an optional ChatID
 * column that references Chat, then indexes ChatID. Down removes the table again, taking its rows,
 * key, foreign key and index with it. BuildTargetModel restates every entity in two passes, first
 * columns, keys, indexes and table names, then relationships, describing the schema this migration
 * leaves behind.
 */
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;
using Npgsql.EntityFrameworkCore.PostgreSQL.Metadata;
using System;

namespace wellevex.Tickets.Migrations
{
    /// <summary>
    /// DbContext ties this migration to TicketContext. The Migration ID is what EF Core stores in
    /// its history table and sorts by when deciding which migrations still have to run. This ID
    /// sorts after EMailComments, so the EMailData Comments column already exists when this step is
    /// applied.
    /// </summary>
    [DbContext(typeof(TicketContext))]
    [Migration("20170320135437_ChatComments")]
    public class ChatComments : Migration
    {
        /// <summary>
        /// Assumes the Chat table and its ID key already exist, because the foreign key created
        /// below points at them.
        /// </summary>
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // ID carries a value-generation annotation for both SQL Server and PostgreSQL. Each
            // provider reads only the annotation with its own prefix, so the same call yields an
            // IDENTITY column on one and a serial column on the other. ChatID is nullable, so a
            // comment row can be stored with no chat at all.
            migrationBuilder.CreateTable(
                name: "ChatComment",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    ChatID = table.Column<int>(nullable: true)
                },
                constraints: table =>
                {
                    // Naming the key and the foreign key fixes the constraint names in the
                    // database instead of leaving them to the provider.
                    table.PrimaryKey("PK_ChatComment", x => x.ID);
                    // With Restrict, the database refuses to delete a Chat row while any
                    // ChatComment still points at it, so comments are never removed together with
                    // their chat. A null ChatID is not checked against Chat.
                    table.ForeignKey(
                        name: "FK_ChatComment_Chat_ChatID",
                        column: x => x.ChatID,
                        principalTable: "Chat",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Restrict);
                });

            // This index is not unique, so many comments can share one ChatID. It serves lookups
            // of all comments for a chat and the foreign-key check made when a Chat row is
            // deleted.
            migrationBuilder.CreateIndex(
                name: "IX_ChatComment_ChatID",
                table: "ChatComment",
                column: "ChatID");
        }

        /// <summary>
        /// Dropping the table also drops its key, foreign key and index, and deletes every stored
        /// comment. Running Up again recreates only an empty table.
        /// </summary>
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.DropTable(
                name: "ChatComment");
        }

        /// <summary>
        /// Names entities by strings such as wellevex.Tickets.Chat rather than by CLR types, so
        /// this description of the model stays fixed even when the entity classes change later.
        /// </summary>
        protected override void BuildTargetModel(ModelBuilder modelBuilder)
        {
            // These model-wide annotations repeat the pair of strategies used on the ID column in
            // Up, so every key marked ValueGeneratedOnAdd below is filled in by the database on
            // either provider.
            modelBuilder
                .HasAnnotation("ProductVersion", "1.1.1")
                .HasAnnotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                .HasAnnotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn);

            // This first block for each entity gives its columns, key, indexes and table. The
            // relationship blocks come after all entity types have been declared, starting from
            // the second Chat entry.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    // HasMaxLength(250) maps a string to a bounded column, so values longer than
                    // 250 characters do not fit.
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

                    // Each HasIndex creates its own single-column, non-unique index. None of them
                    // is composite, and duplicate values are allowed in all of these columns.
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

            // ChatComment holds only its key and the optional ChatID, matching exactly the table
            // that Up creates.
            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    // int? makes the link to Chat optional, which corresponds to nullable: true on
                    // ChatID in Up.
                    b.Property<int?>("ChatID");

                    b.HasKey("ID");

                    b.HasIndex("ChatID");

                    b.ToTable("ChatComment");
                });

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

            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Comments");

                    b.Property<byte[]>("Data");

                    b.Property<int>("EMailId");

                    b.Property<string>("PlainText");

                    b.HasKey("ID");

                    // The unique index on EMailId allows each EMail at most one EMailData row,
                    // which is what lets the relationship further down be one-to-one.
                    b.HasIndex("EMailId")
                        .IsUnique();

                    b.ToTable("EMailData");
                });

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

                    b.HasIndex("PhoneCallId")
                        .IsUnique();

                    b.ToTable("PhoneCallData");
                });

            // Ticket is the root entity: Chat, EMail and PhoneCall each reach it through a
            // required TicketID.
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
                    // Cascade deletes a Ticket's chats together with the ticket. Because
                    // ChatComment uses Restrict, that cascade fails while any of those chats still
                    // has comments.
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Chats")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    // No OnDelete is set here, so deleting a Chat does not take its comments
                    // along, in line with the Restrict foreign key in Up.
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
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    // WithOne together with HasForeignKey on EMailData makes EMailData the
                    // dependent side that holds EMailId. Cascade removes it with its EMail, and so
                    // also with the EMail's Ticket.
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
                    // Calls follow the same one-to-one shape: PhoneCallData depends on PhoneCall
                    // through PhoneCallId and is deleted with it.
                    b.HasOne("wellevex.Tickets.PhoneCall", "PhoneCall")
                        .WithOne("PhoneCallData")
                        .HasForeignKey("wellevex.Tickets.PhoneCallData", "PhoneCallId")
                        .OnDelete(DeleteBehavior.Cascade);
                });
        }
    }
}
