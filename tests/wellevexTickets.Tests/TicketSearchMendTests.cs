using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using VellaTo;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralEnums;
using wellevex.DependencyInjection;
using wellevex.Tickets;
using Xunit;

namespace wellevexTickets.Tests
{
    /// <summary>A ticket search by string IDs with no IDs given still applies its time and channel filters.</summary>
    public class TicketSearchMendTests : IClassFixture<PostgresServer>
    {
        private readonly IServiceProvider provider;
        private readonly int ticketID;

        public TicketSearchMendTests(PostgresServer pg)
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
            var call = new Struct_Conversation { ConversationType = ConversationType.InboundCall, ConversationID = Guid.NewGuid().ToString(), Sender = "+4930333", StartTime = DateTime.Now, ACD = new Struct_ACD { ID = 7, Name = "Support" }, Agent = new Struct_Agent { ID = 42, Name = "Ann" } };
            provider.GetService<PhoneCallService>().Add(call, new byte[] { 1 }, "wav", TimeSpan.FromSeconds(1));
            ticketID = call.TicketID;
        }

        [Fact]
        public void Search_with_int_skills_and_no_ticket_IDs_finds_the_call_by_time_and_channel()
        {
            var found = provider.GetService<TicketService>().GetTickets((IEnumerable<string>)null, DateTime.Now.AddHours(-1), DateTime.Now.AddHours(1), new[] { ChannelType.PhoneCall }, (IEnumerable<int>)null, null, null, null);
            Assert.Contains(ticketID, found.Select(T => T.ID));
        }

        [Fact]
        public void Search_with_skill_structs_and_no_ticket_IDs_finds_the_call_by_time_and_channel()
        {
            var found = provider.GetService<TicketService>().GetTickets((IEnumerable<string>)null, DateTime.Now.AddHours(-1), DateTime.Now.AddHours(1), new[] { ChannelType.PhoneCall }, (IEnumerable<Struct_Skill>)null, null, null, null);
            Assert.Contains(ticketID, found.Select(T => T.ID));
        }
    }
}
