using System;
using System.Threading;
using VellaTo;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralEnums;
using VellaTo.GeneralMessaging;
using wellevex.Client;
using wellevex.Client.GeneralDefinitions;
using Xunit;

namespace wellevexClient.Tests
{
    /// <summary>An ACD's call wait figure from the statistics the server sends the client.</summary>
    public class CallAverageMendTests
    {
        [Fact]
        public void CallAVGWait_CallsWaitingInTwoTypes_IsTheirMeanNotTheirSum()
        {
            var skill = new Struct_Skill { ID = 1 };
            var statistics = new RealtimeConversationStatistics();
            statistics.Init(new[] { skill }, new Struct_Language[0], new Struct_StatisticsConfiguration { EntryWidth = 900, HistogramBins = new[] { 10, 20, 30 } });
            var start = new DateTime(2024, 3, 1, 10, 1, 0);
            using (var added = new CountdownEvent(2))
            {
                statistics.RealtimeConversationStateStatisticsDataAdded += (s, e) => added.Signal();
                // An inbound call waited 10 s and a callback 20 s in this queue.
                statistics.AddOrUpdateStateEntry(ConversationType.InboundCall, ConversationState.Waiting, start.AddSeconds(10), start, skill, null, start);
                statistics.AddOrUpdateStateEntry(ConversationType.CallBack, ConversationState.Waiting, start.AddSeconds(20), start, skill, null, start);
                Assert.True(added.Wait(TimeSpan.FromSeconds(10)));
            }
            var client = new ClientAPI();
            client.HandleMessage(new MSG_RealtimeStatistics { RealtimeConversationStatistics = statistics });
            DisplayACD.API = client;

            Assert.Equal(TimeSpan.FromSeconds(15), new DisplayACD { ID = 1 }.CallAVGWait);
        }
    }
}
