using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using MimeKit;
using VellaTo;
using VellaTo.GeneralDefinitions;
using wellevex.DependencyInjection;
using wellevex.Tickets;
using Xunit;

namespace wellevexTickets.Tests
{
    /// <summary>The ticket DB on PostgreSQL, wired as the server wires it (Server.vb), migrated by TicketService.</summary>
    public class TicketStoreTests : IClassFixture<PostgresServer>
    {
        private readonly IServiceProvider provider;

        public TicketStoreTests(PostgresServer pg)
        {
            var services = new ServiceCollection();
            services.AddDbContextFactory<TicketContext>(options => options.UseNpgsql(pg.ConnectionString));
            services.AddTransient<ChatService>();
            services.AddTransient<IFactory<ChatService>, ServiceFactory<ChatService>>();
            services.AddTransient<MailFaxService>();
            services.AddTransient<IFactory<MailFaxService>, ServiceFactory<MailFaxService>>();
            services.AddTransient<PhoneCallService>();
            services.AddTransient<IFactory<PhoneCallService>, ServiceFactory<PhoneCallService>>();
            services.AddTransient<TicketService>();
            services.AddTransient<TicketHelperService>();
            services.AddTransient<IFactory<TicketHelperService>, ServiceFactory<TicketHelperService>>();
            provider = services.BuildServiceProvider();
            provider.GetService<TicketService>().Migrate();
        }

        private Struct_Conversation Call(ConversationType type, string sender, string recipient) => new Struct_Conversation
        {
            ConversationType = type,
            ConversationID = Guid.NewGuid().ToString(),
            Sender = sender,
            Recipient = recipient,
            StartTime = DateTime.Now,
            ACD = new Struct_ACD { ID = 7, Name = "Support" },
            Agent = new Struct_Agent { ID = 42, Name = "Ann" }
        };

        [Fact]
        public void Migrated_db_stores_a_call_on_a_new_ticket_and_reads_it_back()
        {
            using (var context = provider.GetService<Func<TicketContext>>()())
                Assert.Equal(context.Database.GetMigrations(), context.Database.GetAppliedMigrations());

            var conversation = Call(ConversationType.InboundCall, "+4930111", null);
            provider.GetService<PhoneCallService>().Add(conversation, new byte[] { 1, 2, 3 }, "wav", TimeSpan.FromSeconds(3));

            Assert.True(conversation.TicketID > 0);
            var call = provider.GetService<TicketService>().GetTickets(conversation.TicketID).Single().PhoneCalls.Single();
            Assert.Equal(("+4930111", "42", 7, "wav"), (call.Sender, call.AgentID, call.SkillID, call.FileExtension));
        }

        [Fact]
        public void Agent_dialled_call_is_stored_under_its_recipient_and_found_by_sender_pattern()
        {
            var conversation = Call(ConversationType.OutboundCall, "200", "+4940222");
            var phoneCalls = provider.GetService<PhoneCallService>();
            phoneCalls.Add(conversation, new byte[] { 4 }, "wav", TimeSpan.FromSeconds(1));

            var found = phoneCalls.GetPhonecalls(null, null, DateTime.MinValue, DateTime.MinValue, new[] { "+494022%" }, (IEnumerable<string>)null, null, null);
            Assert.Equal(conversation.TicketID, found.Single().TicketID);
        }

        private static Struct_Conversation Mail() => new Struct_Conversation
        {
            ConversationType = ConversationType.InboundEMail,
            GUID = Guid.NewGuid().ToString(),
            StartTime = DateTime.Now,
            ACD = new Struct_ACD { ID = 7, Name = "Support" }
        };

        private static MimeMessage Message(string from, string subject, string text)
        {
            var message = new MimeMessage { Subject = subject, Body = new TextPart("plain") { Text = text } };
            message.From.Add(MailboxAddress.Parse(from));
            return message;
        }

        [Fact]
        public void Mail_with_a_number_but_no_ticket_tag_in_its_subject_gets_its_own_ticket()
        {
            Settings.TicketTAG = "MYCC";
            try
            {
                var mails = provider.GetService<MailFaxService>();
                int first = mails.Add(Mail(), Message("anna@example.com", "Question", "Hello"), null);
                int second = mails.Add(Mail(), Message("bob@example.com", "Invoice " + first, "Please find it attached."), null);
                Assert.True(second > 0);
                Assert.NotEqual(first, second);
            }
            finally
            {
                Settings.TicketTAG = null;
            }
        }

        [Fact]
        public void Deleting_a_senders_personal_data_removes_it_from_the_stored_mail_text()
        {
            var conversation = Mail();
            var mails = provider.GetService<MailFaxService>();
            mails.Add(conversation, Message("carla@example.com", "Order", "Please answer to carla@example.com"), null);
            provider.GetService<TicketService>().DeletePersonalDataFromTickets("carla@example.com");

            var stored = MimeMessage.Load(new MemoryStream(mails.GetTicketMessageData(conversation.GUID).Single().Data));
            Assert.StartsWith("Please answer to", stored.TextBody);
            Assert.DoesNotContain("carla@example.com", stored.TextBody);
        }
    }
}
