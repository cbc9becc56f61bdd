Imports System.Threading
Imports VellaTo
Imports VellaTo.GeneralDefinitions

Public Class AgentStatisticsTests

    <Fact>
    Public Sub CountsAndAveragesAgentConversationsWithinTheBoundsAndRemovesOldSlots()
        Dim agent As New Struct_Agent With {.ID = 7}
        Dim skill As New Struct_Skill With {.ID = 1}
        Dim language As New Struct_Language With {.ID = 1}
        Dim statistics As New RealtimeAgentStatistics
        ' 15-minute slots; duration bins end at 10, 20 and 30 seconds.
        statistics.Init({agent}, {skill}, {language}, New Struct_StatisticsConfiguration With {.EntryWidth = 900, .HistogramBins = {10, 20, 30}})

        ' Two connected conversations in the 10:15 slot (5 s and 25 s), one in the 10:30 slot (15 s).
        Dim conversations = {(#2024-03-01 10:01:00#, 5), (#2024-03-01 10:02:00#, 25), (#2024-03-01 10:20:00#, 15)}
        Using added As New CountdownEvent(conversations.Length)
            AddHandler statistics.RealtimeAgentConversationStatisticsDataAdded, Sub(s, e) added.Signal()
            For Each c In conversations
                statistics.AddOrUpdateEntry(New RealtimeAgentConversationStatisticsData With {
                    .Agent = agent, .Skill = skill, .Language = language, .ConversationType = ConversationType.InboundCall,
                    .StartTime = c.Item1, .StopTime = c.Item1.AddSeconds(c.Item2),
                    .ConnectedDuration = TimeSpan.FromSeconds(c.Item2), .TotalConnectedCount = 1, .UniqueConnectedCount = 1})
            Next
            Assert.True(added.Wait(TimeSpan.FromSeconds(10)))
        End Using

        ' Bins (0, 20] hold the 5 s and the 15 s conversation; each slot averages its own bins.
        Assert.Equal(2, statistics.Connected(0, 20))
        Assert.Equal(TimeSpan.FromSeconds(10), statistics.AverageConnectedDuration(0, 20))

        statistics.RemoveEntries(#2024-03-01 10:30:00#)

        Assert.Equal(1, statistics.Connected(0, Integer.MaxValue))
    End Sub

    <Fact>
    Public Sub AveragesPresentedDurationWhenConnectedAndPresentedLandInDifferentBins()
        Dim agent As New Struct_Agent With {.ID = 7}
        Dim skill As New Struct_Skill With {.ID = 1}
        Dim language As New Struct_Language With {.ID = 1}
        Dim statistics As New RealtimeAgentStatistics
        statistics.Init({agent}, {skill}, {language}, New Struct_StatisticsConfiguration With {.EntryWidth = 900, .HistogramBins = {10, 20, 30}})

        ' Connected 5 s (bin 10), presented 25 s (bin 30): the bin 10 entry holds no presented count.
        Using added As New CountdownEvent(1)
            AddHandler statistics.RealtimeAgentConversationStatisticsDataAdded, Sub(s, e) added.Signal()
            statistics.AddOrUpdateEntry(New RealtimeAgentConversationStatisticsData With {
                .Agent = agent, .Skill = skill, .Language = language, .ConversationType = ConversationType.InboundCall,
                .StartTime = #2024-03-01 10:01:00#, .StopTime = #2024-03-01 10:01:30#,
                .ConnectedDuration = TimeSpan.FromSeconds(5), .TotalConnectedCount = 1, .UniqueConnectedCount = 1,
                .PresentedDuration = TimeSpan.FromSeconds(25), .TotalPresentedCount = 1, .UniquePresentedCount = 1})
            Assert.True(added.Wait(TimeSpan.FromSeconds(10)))
        End Using

        Assert.Equal(TimeSpan.FromSeconds(25), statistics.AveragePresentedDuration())
    End Sub

End Class
