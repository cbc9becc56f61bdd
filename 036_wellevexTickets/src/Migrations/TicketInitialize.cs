/*
 * Creates the relational schema for tickets and their contact records through Entity Framework
 * Core migrations, and can remove it again. Up builds a Ticket table, three channel tables (Chat,
 * EMail, PhoneCall) that each point at a ticket, and three detail tables that point at those
 * channel rows, then adds lookup indexes. Down drops the same tables in the reverse of the order
 * the foreign keys require. BuildTargetModel describes, as a model rather than as schema commands,
 * the shape the database has once Up has run. The same code targets SQL Server and PostgreSQL,
 * because every ID column carries a value-generation annotation for each provider.
 */
using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;
using Npgsql.EntityFrameworkCore.PostgreSQL.Metadata;
using wellevex.Tickets;

namespace wellevex.Tickets.Migrations
{
    /// <summary>
    /// The DbContext attribute binds this migration to TicketContext, so migration tools working
    /// with that context pick it up. The Migration attribute supplies the identifier that EF Core
    /// orders migrations by and records in its history table once Up has run. Changing that
    /// identifier makes a database that already ran this migration look as if it had not.
    /// </summary>
    [DbContext(typeof(TicketContext))]
    [Migration("20170201100000_TicketInitialize")]
    public class TicketInitialize : Migration
    {
        /// <summary>
        /// Applies the schema. Tables are created parents first: Ticket before the channel tables,
        /// and each channel table before its detail table, because a foreign key can only reference
        /// a table that already exists. Indexes come last, after every table they touch exists.
        /// </summary>
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // Ticket is the root row that chat, e-mail and phone-call rows belong to, and it holds
            // only its key and a non-null CreatedAt. Each provider reads only the annotation under
            // its own prefix and ignores the other one. The database therefore assigns ID on
            // insert on either platform, and callers leave ID unset.
            migrationBuilder.CreateTable(
                name: "Ticket",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    CreatedAt = table.Column<DateTime>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_Ticket", x => x.ID);
                });

            // Chat, EMail and PhoneCall share a common set of columns: agent, sender,
            // conversation, GUID, start and end, language, skill, channel type and ticket. Strings
            // given maxLength 250 become bounded column types. PreviewText has no length, so it
            // gets the provider's unbounded text type.
            migrationBuilder.CreateTable(
                name: "Chat",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    AgentID = table.Column<string>(maxLength: 250, nullable: true),
                    AgentName = table.Column<string>(maxLength: 250, nullable: true),
                    ChannelType = table.Column<int>(nullable: false),
                    ConversationID = table.Column<string>(maxLength: 250, nullable: true),
                    End = table.Column<DateTime>(nullable: false),
                    GUID = table.Column<string>(maxLength: 250, nullable: true),
                    LanguageID = table.Column<int>(nullable: false),
                    PreviewText = table.Column<string>(nullable: true),
                    Sender = table.Column<string>(maxLength: 250, nullable: true),
                    SenderName = table.Column<string>(maxLength: 250, nullable: true),
                    SkillID = table.Column<int>(nullable: false),
                    Start = table.Column<DateTime>(nullable: false),
                    TicketID = table.Column<int>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_Chat", x => x.ID);
                    // TicketID is non-null and the key cascades. When ticket 5 is deleted, the
                    // database also deletes every Chat whose TicketID is 5. A chat row can only be
                    // inserted once its ticket exists.
                    table.ForeignKey(
                        name: "FK_Chat_Ticket_TicketID",
                        column: x => x.TicketID,
                        principalTable: "Ticket",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Cascade);
                });

            // EMail adds EMailSize, State, Subject, PlainText and ReplyToConversationID to the
            // shared columns. EMailSize and State are non-null ints, so every row stores a number
            // for them.
            migrationBuilder.CreateTable(
                name: "EMail",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    AgentID = table.Column<string>(maxLength: 250, nullable: true),
                    AgentName = table.Column<string>(maxLength: 250, nullable: true),
                    ChannelType = table.Column<int>(nullable: false),
                    ConversationID = table.Column<string>(maxLength: 250, nullable: true),
                    EMailSize = table.Column<int>(nullable: false),
                    End = table.Column<DateTime>(nullable: false),
                    GUID = table.Column<string>(maxLength: 250, nullable: true),
                    LanguageID = table.Column<int>(nullable: false),
                    PlainText = table.Column<string>(nullable: true),
                    ReplyToConversationID = table.Column<string>(maxLength: 250, nullable: true),
                    Sender = table.Column<string>(maxLength: 250, nullable: true),
                    SenderName = table.Column<string>(maxLength: 250, nullable: true),
                    SkillID = table.Column<int>(nullable: false),
                    Start = table.Column<DateTime>(nullable: false),
                    State = table.Column<int>(nullable: false),
                    Subject = table.Column<string>(nullable: true),
                    TicketID = table.Column<int>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_EMail", x => x.ID);
                    // Same cascading rule as for chats: removing a ticket removes its e-mails, and
                    // through the EMailData foreign key below, each e-mail's detail row as well.
                    table.ForeignKey(
                        name: "FK_EMail_Ticket_TicketID",
                        column: x => x.TicketID,
                        principalTable: "Ticket",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Cascade);
                });

            // PhoneCall adds FileExtension, FileSize and RecordedLength to the shared columns.
            // RecordedLength is a TimeSpan, which each provider maps to its own time or interval
            // column type.
            migrationBuilder.CreateTable(
                name: "PhoneCall",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    AgentID = table.Column<string>(maxLength: 250, nullable: true),
                    AgentName = table.Column<string>(maxLength: 250, nullable: true),
                    ChannelType = table.Column<int>(nullable: false),
                    ConversationID = table.Column<string>(maxLength: 250, nullable: true),
                    End = table.Column<DateTime>(nullable: false),
                    FileExtension = table.Column<string>(nullable: true),
                    FileSize = table.Column<int>(nullable: false),
                    GUID = table.Column<string>(maxLength: 250, nullable: true),
                    LanguageID = table.Column<int>(nullable: false),
                    RecordedLength = table.Column<TimeSpan>(nullable: false),
                    Sender = table.Column<string>(maxLength: 250, nullable: true),
                    SenderName = table.Column<string>(maxLength: 250, nullable: true),
                    SkillID = table.Column<int>(nullable: false),
                    Start = table.Column<DateTime>(nullable: false),
                    TicketID = table.Column<int>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_PhoneCall", x => x.ID);
                    // Phone calls also cascade from their ticket, so a ticket deletion reaches
                    // them and, through the next table's key, their PhoneCallData row.
                    table.ForeignKey(
                        name: "FK_PhoneCall_Ticket_TicketID",
                        column: x => x.TicketID,
                        principalTable: "Ticket",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Cascade);
                });

            // ChatData rows carry a Message with its PlainText, a Time, a PeerName and a
            // ParticipantType. Unlike the other child tables, its parent key ChatID is nullable,
            // so a row may exist without belonging to any chat.
            migrationBuilder.CreateTable(
                name: "ChatData",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    ChatID = table.Column<int>(nullable: true),
                    ConversationID = table.Column<string>(maxLength: 250, nullable: true),
                    Message = table.Column<string>(nullable: true),
                    ParticipantType = table.Column<int>(nullable: false),
                    PeerName = table.Column<string>(maxLength: 250, nullable: true),
                    PlainText = table.Column<string>(nullable: true),
                    Time = table.Column<DateTime>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_ChatData", x => x.ID);
                    // This key uses Restrict rather than Cascade. The database refuses to delete a
                    // Chat while any ChatData row still points at it, so those rows must first be
                    // deleted or have ChatID set to null.
                    table.ForeignKey(
                        name: "FK_ChatData_Chat_ChatID",
                        column: x => x.ChatID,
                        principalTable: "Chat",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Restrict);
                });

            // EMailData stores a binary Data payload and a PlainText for an e-mail. EMailId is
            // non-null, so every row must name an existing EMail.
            migrationBuilder.CreateTable(
                name: "EMailData",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    Data = table.Column<byte[]>(nullable: true),
                    EMailId = table.Column<int>(nullable: false),
                    PlainText = table.Column<string>(nullable: true)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_EMailData", x => x.ID);
                    // Deleting an EMail removes its EMailData row. Together with the unique index
                    // on EMailId created further down, this makes the pair one-to-one.
                    table.ForeignKey(
                        name: "FK_EMailData_EMail_EMailId",
                        column: x => x.EMailId,
                        principalTable: "EMail",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Cascade);
                });

            // PhoneCallData mirrors EMailData for phone calls: next to its key and the required
            // PhoneCallId, it holds only a binary Data column.
            migrationBuilder.CreateTable(
                name: "PhoneCallData",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    Data = table.Column<byte[]>(nullable: true),
                    PhoneCallId = table.Column<int>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_PhoneCallData", x => x.ID);
                    // Deleting a PhoneCall cascades to its PhoneCallData row, the last step in the
                    // chain that starts at Ticket.
                    table.ForeignKey(
                        name: "FK_PhoneCallData_PhoneCall_PhoneCallId",
                        column: x => x.PhoneCallId,
                        principalTable: "PhoneCall",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Cascade);
                });

            // From here down, every index covers a single column, and only the two on the detail
            // tables' parent keys are unique; all others allow duplicate values. They speed up
            // filtering and sorting on these columns, at the cost of extra work on each insert and
            // update. Their names follow EF Core's default IX_Table_Column pattern, which the
            // unnamed HasIndex calls in BuildTargetModel also resolve to.
            migrationBuilder.CreateIndex(
                name: "IX_Chat_AgentID",
                table: "Chat",
                column: "AgentID");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_AgentName",
                table: "Chat",
                column: "AgentName");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_ChannelType",
                table: "Chat",
                column: "ChannelType");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_ConversationID",
                table: "Chat",
                column: "ConversationID");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_End",
                table: "Chat",
                column: "End");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_GUID",
                table: "Chat",
                column: "GUID");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_LanguageID",
                table: "Chat",
                column: "LanguageID");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_Sender",
                table: "Chat",
                column: "Sender");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_SenderName",
                table: "Chat",
                column: "SenderName");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_SkillID",
                table: "Chat",
                column: "SkillID");

            migrationBuilder.CreateIndex(
                name: "IX_Chat_Start",
                table: "Chat",
                column: "Start");

            // The TicketID index lets the database find a ticket's chats without scanning the
            // table. Loading a ticket's chats and the cascading delete from Ticket both benefit
            // from it.
            migrationBuilder.CreateIndex(
                name: "IX_Chat_TicketID",
                table: "Chat",
                column: "TicketID");

            // Indexing ChatID supports looking up a chat's ChatData rows. It also supports the
            // check the Restrict key makes whenever a Chat is deleted.
            migrationBuilder.CreateIndex(
                name: "IX_ChatData_ChatID",
                table: "ChatData",
                column: "ChatID");

            migrationBuilder.CreateIndex(
                name: "IX_ChatData_ConversationID",
                table: "ChatData",
                column: "ConversationID");

            migrationBuilder.CreateIndex(
                name: "IX_ChatData_ParticipantType",
                table: "ChatData",
                column: "ParticipantType");

            migrationBuilder.CreateIndex(
                name: "IX_ChatData_PeerName",
                table: "ChatData",
                column: "PeerName");

            migrationBuilder.CreateIndex(
                name: "IX_ChatData_Time",
                table: "ChatData",
                column: "Time");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_AgentID",
                table: "EMail",
                column: "AgentID");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_AgentName",
                table: "EMail",
                column: "AgentName");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_ChannelType",
                table: "EMail",
                column: "ChannelType");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_ConversationID",
                table: "EMail",
                column: "ConversationID");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_End",
                table: "EMail",
                column: "End");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_GUID",
                table: "EMail",
                column: "GUID");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_LanguageID",
                table: "EMail",
                column: "LanguageID");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_ReplyToConversationID",
                table: "EMail",
                column: "ReplyToConversationID");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_Sender",
                table: "EMail",
                column: "Sender");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_SenderName",
                table: "EMail",
                column: "SenderName");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_SkillID",
                table: "EMail",
                column: "SkillID");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_Start",
                table: "EMail",
                column: "Start");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_State",
                table: "EMail",
                column: "State");

            migrationBuilder.CreateIndex(
                name: "IX_EMail_Subject",
                table: "EMail",
                column: "Subject");

            // As with chats, this index serves both loading a ticket's e-mails and the cascade
            // from Ticket.
            migrationBuilder.CreateIndex(
                name: "IX_EMail_TicketID",
                table: "EMail",
                column: "TicketID");

            // unique: true makes the EMailData-to-EMail link one-to-one. If a row with EMailId 7
            // already exists, inserting a second one with EMailId 7 fails with a unique-constraint
            // violation. Code that replaces an e-mail's data must update or delete the existing
            // row instead of adding another.
            migrationBuilder.CreateIndex(
                name: "IX_EMailData_EMailId",
                table: "EMailData",
                column: "EMailId",
                unique: true);

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_AgentID",
                table: "PhoneCall",
                column: "AgentID");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_AgentName",
                table: "PhoneCall",
                column: "AgentName");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_ChannelType",
                table: "PhoneCall",
                column: "ChannelType");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_ConversationID",
                table: "PhoneCall",
                column: "ConversationID");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_End",
                table: "PhoneCall",
                column: "End");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_GUID",
                table: "PhoneCall",
                column: "GUID");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_LanguageID",
                table: "PhoneCall",
                column: "LanguageID");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_Sender",
                table: "PhoneCall",
                column: "Sender");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_SenderName",
                table: "PhoneCall",
                column: "SenderName");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_SkillID",
                table: "PhoneCall",
                column: "SkillID");

            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_Start",
                table: "PhoneCall",
                column: "Start");

            // Serves lookups of a ticket's phone calls and the cascade from Ticket, like the
            // matching Chat and EMail indexes.
            migrationBuilder.CreateIndex(
                name: "IX_PhoneCall_TicketID",
                table: "PhoneCall",
                column: "TicketID");

            // Same uniqueness rule for PhoneCallData: at most one detail row per phone call.
            migrationBuilder.CreateIndex(
                name: "IX_PhoneCallData_PhoneCallId",
                table: "PhoneCallData",
                column: "PhoneCallId",
                unique: true);
        }

        /// <summary>
        /// Reverts Up by dropping all seven tables. Indexes and foreign keys are removed with their
        /// tables, so they need no separate drop calls. The order matters because a table can only
        /// be dropped once no foreign key from another table still references it.
        /// </summary>
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            // The three detail tables go first, since they reference Chat, EMail and PhoneCall.
            migrationBuilder.DropTable(
                name: "ChatData");

            migrationBuilder.DropTable(
                name: "EMailData");

            migrationBuilder.DropTable(
                name: "PhoneCallData");

            // The channel tables are dropped next, which releases their foreign keys to Ticket.
            migrationBuilder.DropTable(
                name: "Chat");

            migrationBuilder.DropTable(
                name: "EMail");

            migrationBuilder.DropTable(
                name: "PhoneCall");

            // Ticket is dropped last, because dropping it earlier would fail while any channel
            // table still references it. All rows in these tables are lost, since nothing here
            // copies them elsewhere.
            migrationBuilder.DropTable(
                name: "Ticket");
        }

        /// <summary>
        /// Does not touch the database; it only describes the model that matches the schema Up
        /// produces. Entity types are named by strings rather than by the current classes, so later
        /// edits to those classes do not change this description. Entities and their columns are
        /// declared first, and the relationships between them are added afterwards.
        /// </summary>
        protected override void BuildTargetModel(ModelBuilder modelBuilder)
        {
            // These model-wide value-generation annotations match the per-column annotations in
            // Up. Keys with no setting of their own use identity columns on SQL Server and serial
            // columns on PostgreSQL.
            modelBuilder
                .HasAnnotation("ProductVersion", "1.0.0-rtm-21431")
                .HasAnnotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                .HasAnnotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn);

            // Each entity is declared with its properties, key, indexes and table name before any
            // relationship is added, so every entity a relationship names is already known.
            // Strings with a MaxLength annotation of 250 correspond to the maxLength: 250 columns
            // in Up.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    // ValueGeneratedOnAdd tells EF Core that the database supplies ID on insert.
                    // After SaveChanges, the new key is read back into the entity.
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("AgentName")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("ChannelType");

                    b.Property<string>("ConversationID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<DateTime>("End");

                    b.Property<string>("GUID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("LanguageID");

                    b.Property<string>("PreviewText");

                    b.Property<string>("Sender")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("SenderName")
                        .HasAnnotation("MaxLength", 250);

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

            // ChatData has no TicketID, so it reaches a ticket only through its Chat.
            modelBuilder.Entity("wellevex.Tickets.ChatData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    // ChatID is int? here, matching the nullable column in Up, which makes the
                    // relationship to Chat optional.
                    b.Property<int?>("ChatID");

                    b.Property<string>("ConversationID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("Message");

                    b.Property<int>("ParticipantType");

                    b.Property<string>("PeerName")
                        .HasAnnotation("MaxLength", 250);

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
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("AgentName")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("ChannelType");

                    b.Property<string>("ConversationID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("EMailSize");

                    b.Property<DateTime>("End");

                    b.Property<string>("GUID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("LanguageID");

                    b.Property<string>("PlainText");

                    b.Property<string>("ReplyToConversationID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("Sender")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("SenderName")
                        .HasAnnotation("MaxLength", 250);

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

            // EMailId is a plain int, so the one-to-one relationship configured below is required:
            // an EMailData cannot exist without its EMail.
            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Data");

                    b.Property<int>("EMailId");

                    b.Property<string>("PlainText");

                    b.HasKey("ID");

                    // IsUnique matches the unique index in Up. It lets EF Core treat EMailData as
                    // the dependent side of a one-to-one relationship.
                    b.HasIndex("EMailId")
                        .IsUnique();

                    b.ToTable("EMailData");
                });

            modelBuilder.Entity("wellevex.Tickets.PhoneCall", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("AgentName")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("ChannelType");

                    b.Property<string>("ConversationID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<DateTime>("End");

                    b.Property<string>("FileExtension");

                    b.Property<int>("FileSize");

                    b.Property<string>("GUID")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<int>("LanguageID");

                    b.Property<TimeSpan>("RecordedLength");

                    b.Property<string>("Sender")
                        .HasAnnotation("MaxLength", 250);

                    b.Property<string>("SenderName")
                        .HasAnnotation("MaxLength", 250);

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

            // Ticket declares only its key and CreatedAt. Its collections appear only as the names
            // Chats, EMails and Phonecalls in the WithMany calls below, spelled exactly as they
            // are there.
            modelBuilder.Entity("wellevex.Tickets.Ticket", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<DateTime>("CreatedAt");

                    b.HasKey("ID");

                    b.ToTable("Ticket");
                });

            // Each HasOne names the navigation on the dependent entity, and each WithMany or
            // WithOne names the navigation on the principal. These strings must match the entity
            // properties for EF Core to connect the two sides. Cascade here corresponds to the
            // cascading foreign keys in Up.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Chats")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            // No OnDelete is set, so the optional relationship keeps EF Core's default delete
            // behaviour, while Up gives the foreign key Restrict.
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

            // HasForeignKey names EMailData explicitly because in a one-to-one relationship EF
            // Core cannot tell from the keys alone which side is dependent. This makes EMailData
            // hold EMailId and cascade from EMail.
            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.HasOne("wellevex.Tickets.EMail", "EMail")
                        .WithOne("EMailData")
                        .HasForeignKey("wellevex.Tickets.EMailData", "EMailId")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.PhoneCall", b =>
                {
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Phonecalls")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

            // Same one-to-one setup for PhoneCallData, with PhoneCallId as its foreign key and
            // cascading delete from PhoneCall.
            modelBuilder.Entity("wellevex.Tickets.PhoneCallData", b =>
                {
                    b.HasOne("wellevex.Tickets.PhoneCall", "PhoneCall")
                        .WithOne("PhoneCallData")
                        .HasForeignKey("wellevex.Tickets.PhoneCallData", "PhoneCallId")
                        .OnDelete(DeleteBehavior.Cascade);
                });
        }
    }
}
