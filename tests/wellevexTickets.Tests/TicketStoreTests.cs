using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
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
    }
}
