using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;
using Microsoft.EntityFrameworkCore.Metadata;
using Microsoft.EntityFrameworkCore.Migrations;
using wellevex.Tickets;

namespace wellevex.Tickets.Migrations
{
    [DbContext(typeof(TicketContext))]
    partial class TicketContextModelSnapshot : ModelSnapshot
    {
        protected override void BuildModel(ModelBuilder modelBuilder)
        {
            modelBuilder
                .HasAnnotation("ProductVersion", "1.1.2")
                .HasAnnotation("SqlServer:ValueGenerationStrategy", Microsoft.EntityFrameworkCore.Metadata.SqlServerValueGenerationStrategy.IdentityColumn)
                .HasAnnotation("Npgsql:ValueGenerationStrategy", Npgsql.EntityFrameworkCore.PostgreSQL.Metadata.NpgsqlValueGenerationStrategy.SerialColumn);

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

            modelBuilder.Entity("wellevex.Tickets.ChatComment", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<string>("AgentName");

                    b.Property<int?>("ChatID");

                    b.Property<string>("Comment")
                        .HasAnnotation("SqlServer:ColumnType", "nvarchar(max)");

                    b.Property<DateTime>("CommentDate");

                    b.Property<int>("Length");

                    b.Property<int>("Start");

                    b.HasKey("ID");

                    b.HasIndex("AgentName");

                    b.HasIndex("ChatID");

                    b.HasIndex("CommentDate");

                    b.HasIndex("ID");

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

            modelBuilder.Entity("wellevex.Tickets.EMailData", b =>
                {
                    b.Property<int>("ID")
                        .ValueGeneratedOnAdd();

                    b.Property<byte[]>("Data");

                    b.Property<int>("EMailId");

                    b.Property<string>("PlainText");

                    b.HasKey("ID");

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
                    b.HasOne("wellevex.Tickets.Ticket", "Ticket")
                        .WithMany("Chats")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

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
                        .OnDelete(DeleteBehavior.Cascade);
                });

            modelBuilder.Entity("wellevex.Tickets.EMailComment", b =>
                {
                    b.HasOne("wellevex.Tickets.EMail", "EMail")
                        .WithMany("Comments")
                        .HasForeignKey("EMailID");
                });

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
                        .WithMany("PhoneCalls")
                        .HasForeignKey("TicketID")
                        .OnDelete(DeleteBehavior.Cascade);
                });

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
