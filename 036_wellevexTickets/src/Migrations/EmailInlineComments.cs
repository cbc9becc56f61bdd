/*
 * Moves email comments out of a binary Comments column on EMailData into a new EMailComment table
 * with one row per comment, and gives ChatComment the same Start and Length columns plus several
 * indexes. Up applies the change, and Down reverses the schema steps in the opposite order.
 * BuildTargetModel records the full entity model as it stands once Up has run. EF Core reads that
 * snapshot when it needs the model at this point, instead of reading the current entity classes.
 */
using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Migrations;
using Npgsql.EntityFrameworkCore.PostgreSQL.Metadata;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;

namespace wellevex.Tickets.Migrations
{
    /// <summary>
    /// The DbContext attribute binds this migration to TicketContext. The Migration attribute's id
    /// sets the migration's place in the apply order and is the key recorded in the migrations
    /// history table once Up succeeds.
    /// </summary>
    [DbContext(typeof(TicketContext))]
    [Migration("20170724154303_EmailInlineComments")]
    public class EmailInlineComments : Migration
    {
        /// <summary>
        /// The steps run in order within one migration. The EMailComment table must exist before
        /// its EMailID index is created at the end.
        /// </summary>
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // Dropping the column deletes whatever bytes EMailData rows held in Comments. Nothing
            // here copies them into EMailComment, so existing email comments do not carry over.
            migrationBuilder.DropColumn(
                name: "Comments",
                table: "EMailData");

            // Both AlterColumn calls keep Comment and AgentName as nullable strings, which are the
            // columns the new ChatComment indexes below are built on.
            migrationBuilder.AlterColumn<string>(
                name: "Comment",
                table: "ChatComment",
                nullable: true,
                oldClrType: typeof(string),
                oldNullable: true);

            migrationBuilder.AlterColumn<string>(
                name: "AgentName",
                table: "ChatComment",
                nullable: true,
                oldClrType: typeof(string),
                oldNullable: true);

            // A non-nullable column added to a table that already has rows needs a value for those
            // rows, so defaultValue 0 is required. Every existing ChatComment row ends up with
            // Length 0 and Start 0.
            migrationBuilder.AddColumn<int>(
                name: "Length",
                table: "ChatComment",
                nullable: false,
                defaultValue: 0);

            migrationBuilder.AddColumn<int>(
                name: "Start",
                table: "ChatComment",
                nullable: false,
                defaultValue: 0);

            // The new table has the same columns as ChatComment, but its parent key points at
            // EMail instead of Chat.
            migrationBuilder.CreateTable(
                name: "EMailComment",
                columns: table => new
                {
                    ID = table.Column<int>(nullable: false)
                        .Annotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn)
                        .Annotation("Npgsql:ValueGenerationStrategy", NpgsqlValueGenerationStrategy.SerialColumn),
                    AgentName = table.Column<string>(nullable: true),
                    Comment = table.Column<string>(nullable: true),
                    CommentDate = table.Column<DateTime>(nullable: false),
                    EMailID = table.Column<int>(nullable: true),
                    Length = table.Column<int>(nullable: false),
                    Start = table.Column<int>(nullable: false)
                },
                constraints: table =>
                {
                    table.PrimaryKey("PK_EMailComment", x => x.ID);
                    // With Restrict, the database refuses to delete an EMail row while any
                    // EMailComment row still references it. Because EMailID is nullable, a comment
                    // row can also exist with no email at all.
                    table.ForeignKey(
                        name: "FK_EMailComment_EMail_EMailID",
                        column: x => x.EMailID,
                        principalTable: "EMail",
                        principalColumn: "ID",
                        onDelete: ReferentialAction.Restrict);
                });

            // These four indexes match the HasIndex calls for ChatComment in the target model
            // below, so the database and the snapshot agree.
            migrationBuilder.CreateIndex(
                name: "IX_ChatComment_AgentName",
                table: "ChatComment",
                column: "AgentName");

            migrationBuilder.CreateIndex(
                name: "IX_ChatComment_Comment",
                table: "ChatComment",
                column: "Comment");

            migrationBuilder.CreateIndex(
                name: "IX_ChatComment_CommentDate",
                table: "ChatComment",
                column: "CommentDate");

            migrationBuilder.CreateIndex(
                name: "IX_ChatComment_ID",
                table: "ChatComment",
                column: "ID");

            // Indexing the foreign key column keeps "all comments for one email" lookups from
            // scanning the whole table.
            migrationBuilder.CreateIndex(
                name: "IX_EMailComment_EMailID",
                table: "EMailComment",
                column: "EMailID");
        }

        /// <summary>
        /// Dropping EMailComment first also removes its foreign key and its EMailID index, so those
        /// need no separate steps. Down restores only the schema: comment rows and the Start and
        /// Length values are discarded, and none of them go back into EMailData.
        /// </summary>
        protected override void Down(MigrationBuilder migrationBuilder)
        {
            migrationBuilder.DropTable(
                name: "EMailComment");

            migrationBuilder.DropIndex(
                name: "IX_ChatComment_AgentName",
                table: "ChatComment");

            migrationBuilder.DropIndex(
                name: "IX_ChatComment_Comment",
                table: "ChatComment");

            migrationBuilder.DropIndex(
                name: "IX_ChatComment_CommentDate",
                table: "ChatComment");

            migrationBuilder.DropIndex(
                name: "IX_ChatComment_ID",
                table: "ChatComment");

            // Dropping the columns erases any Start and Length values written after Up ran.
            // Running Up again would reset them to 0.
            migrationBuilder.DropColumn(
                name: "Length",
                table: "ChatComment");

            migrationBuilder.DropColumn(
                name: "Start",
                table: "ChatComment");

            // The restored column is nullable and has no default, so every existing EMailData row
            // gets null in Comments.
            migrationBuilder.AddColumn<byte[]>(
                name: "Comments",
                table: "EMailData",
                nullable: true);

            // These calls restate the same nullable string definitions that Up used, so the
            // ChatComment column types are the same in both directions.
            migrationBuilder.AlterColumn<string>(
                name: "Comment",
                table: "ChatComment",
                nullable: true,
                oldClrType: typeof(string),
                oldNullable: true);

            migrationBuilder.AlterColumn<string>(
                name: "AgentName",
                table: "ChatComment",
                nullable: true,
                oldClrType: typeof(string),
                oldNullable: true);
        }

        /// <summary>
        /// The snapshot names entities by string rather than by CLR type. It therefore stays valid
        /// even if the entity classes change later.
        /// </summary>
        protected override void BuildTargetModel(ModelBuilder modelBuilder)
        {
            // The model-wide SqlServer annotation makes identity columns the default key
            // generation on SQL Server for every entity below marked ValueGeneratedOnAdd.
            modelBuilder
                .HasAnnotation("ProductVersion", "1.1.2")
                .HasAnnotation("SqlServer:ValueGenerationStrategy", SqlServerValueGenerationStrategy.IdentityColumn);

            // Chat has one indexed column for nearly every scalar property; PreviewText is the
            // only one without an index.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    // ValueGeneratedOnAdd means the database assigns ID on insert, so new entities
                    // are saved without setting it.
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    // HasMaxLength(250) gives the column a bounded string type. Properties without
                    // it, such as PreviewText, map to the provider's unbounded string type.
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

                    // This property has no length limit, and Chat declares no index on it.
                    b.Property<string>("PreviewText");

                    b.Property<string>("Sender")
                        .HasMaxLength(250);

                    b.Property<string>("SenderName")
                        .HasMaxLength(250);

                    b.Property<int>("SkillID");

                    b.Property<DateTime>("Start");

                    b.Property<int>("TicketID");

                    // ID is the primary key. Every entity in this model uses the same pattern.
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

            // This describes ChatComment after Up: Length and Start are non-nullable ints, and
            // ChatID is an int? that lets a comment exist with no chat.
            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentName");

                    b.Property<int?>("ChatID");

                    b.Property<string>("Comment");

                    b.Property<DateTime>("CommentDate");

                    b.Property<int>("Length");

                    b.Property<int>("Start");

                    b.HasKey("ID");

                    // The index on ChatID is declared in the snapshot, but Up does not create it,
                    // so it is expected to be in the database already.
                    b.HasIndex("AgentName");

                    b.HasIndex("ChatID");

                    b.HasIndex("Comment");

                    b.HasIndex("CommentDate");

                    b.HasIndex("ID");

                    b.ToTable("ChatComment");
                });

            // ChatData holds the individual messages of a chat. Each row links back to its chat
            // through the nullable ChatID.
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

            // EMail follows the same layout as Chat, with extra columns for size, state, subject
            // and the reply-to conversation ID.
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

                    // ReplyToConversationID is indexed like ConversationID, so both directions of
                    // a reply link can be looked up by key.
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

            // Unlike ChatComment, EMailComment declares only the EMailID index in the snapshot.
            // This matches the single index Up creates for this table.
            modelBuilder.Entity("wellevex.Tickets.EMailComment", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentName");

                    b.Property<string>("Comment");

                    b.Property<DateTime>("CommentDate");

                    b.Property<int?>("EMailID");

                    b.Property<int>("Length");

                    b.Property<int>("Start");

                    b.HasKey("ID");

                    b.HasIndex("EMailID");

                    b.ToTable("EMailComment");
                });

            // EMailData no longer lists a Comments property, which matches the column dropped in
            // Up.
            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Data");

                    b.Property<int>("EMailId");

                    b.Property<string>("PlainText");

                    b.HasKey("ID");

                    // The unique index on EMailId allows at most one EMailData row per email. This
                    // makes the relationship one-to-one.
                    b.HasIndex("EMailId")
                        .IsUnique();

                    b.ToTable("EMailData");
                });

            // PhoneCall has the same columns as Chat, plus file extension, file size and recorded
            // length fields.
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

                    // RecordedLength is stored as the provider's time-span column type.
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

            // PhoneCallData holds the binary payload separately from PhoneCall, linked one-to-one
            // through the unique PhoneCallId index.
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

            // Ticket has only a key and a creation time. It is the parent that Chat, EMail and
            // PhoneCall point to.
            modelBuilder.Entity("wellevex.Tickets.Ticket", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<DateTime>("CreatedAt");

                    b.HasKey("ID");

                    b.ToTable("Ticket");
                });

            // Relationships are set up in a second pass, after all entities are declared, so every
            // entity named in HasOne and WithMany already exists in the model.
            modelBuilder.Entity("wellevex.Tickets.Chat", b =>
                {
                    // The relationship is configured with SetNull, so deleting a Ticket sets
                    // TicketID to null on its chats instead of deleting them.
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Chats")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.SetNull);
                });

            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    // No OnDelete is given here, so EF Core's default delete behavior for this
                    // relationship applies.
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

            modelBuilder.Entity("wellevex.Tickets.EMailComment", b =>
                {
                    // The EMail navigation named Comments now refers to this collection of
                    // EMailComment rows instead of the binary column of that name that Up removed.
                    b.HasOne("wellevex.Tickets.EMail", "EMail")
                        .WithMany("Comments")
                        .HasForeignKey("EMailID");
                });

            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    // For a one-to-one link, EF Core cannot tell on its own which side holds the
                    // foreign key, so HasForeignKey names EMailData as the dependent type
                    // explicitly.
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

            modelBuilder.Entity("wellevex.Tickets.PhoneCallData", b =>
                {
                    // This uses the same one-to-one pattern as EMailData: PhoneCallData is named
                    // as the dependent type, and PhoneCallId is its foreign key.
                    b.HasOne("wellevex.Tickets.PhoneCall", "PhoneCall")
                        .WithOne("PhoneCallData")
                        .HasForeignKey("wellevex.Tickets.PhoneCallData", "PhoneCallId")
                        .OnDelete(DeleteBehavior.SetNull);
                });
        }
    }
}
