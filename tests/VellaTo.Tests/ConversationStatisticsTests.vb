Imports System.Threading
Imports VellaTo
Imports VellaTo.GeneralDefinitions

Public Class ConversationStatisticsTests

    ' 15-minute slots; outcome bins end at 10, 20 and 30 seconds.
    Private ReadOnly Skill As New Struct_Skill With {.ID = 1}
    Private ReadOnly Language As New Struct_Language With {.ID = 1}

    Private Function NewStatistics() As RealtimeConversationStatistics
        Dim statistics As New RealtimeConversationStatistics
        statistics.Init({Skill}, {Language}, New Struct_StatisticsConfiguration With {.EntryWidth = 900, .HistogramBins = {10, 20, 30}})
        Return statistics
    End Function

    Private Sub Add(statistics As RealtimeConversationStatistics, ParamArray conversations As RealtimeConversationStatisticsData())
        Using added As New CountdownEvent(conversations.Length)
            AddHandler statistics.RealtimeConversationStatisticsDataAdded, Sub(s, e) added.Signal()
            For Each item In conversations
                statistics.AddOrUpdateEntry(item)
            Next
            Assert.True(added.Wait(TimeSpan.FromSeconds(10)))
        End Using
    End Sub

    Private Function Conversation(start As Date, seconds As Integer, Optional abandoned As Boolean = False) As RealtimeConversationStatisticsData
        Return New RealtimeConversationStatisticsData With {.Skill = Skill, .Language = Language, .ConversationType = ConversationType.InboundCall,
            .StartTime = start, .StopTime = start.AddSeconds(seconds), .Abandoned = abandoned}
    End Function

    <Fact>
    Public Sub CountsAndAveragesConversationsWithinTheBounds()
        Dim statistics = NewStatistics()
        ' Two conversations in the 10:15 slot (5 s and 25 s), one in the 10:30 slot (15 s).
        Add(statistics, Conversation(#2024-03-01 10:01:00#, 5), Conversation(#2024-03-01 10:02:00#, 25, abandoned:=True), Conversation(#2024-03-01 10:20:00#, 15))

        Assert.Equal(3, statistics.Received(0, Integer.MaxValue))
        Assert.Equal(2, statistics.Received(0, 20))
        Assert.Equal(1, statistics.Abandoned(20, 30))
        Assert.Equal(1.5, statistics.AverageReceived(0, Integer.MaxValue))
    End Sub

    <Fact>
    Public Sub RemoveEntriesDropsSlotsBeforeTheGivenTime()
        Dim statistics = NewStatistics()
        Add(statistics, Conversation(#2024-03-01 10:01:00#, 5), Conversation(#2024-03-01 10:20:00#, 15))

        statistics.RemoveEntries(#2024-03-01 10:30:00#)

        Assert.Equal(0, statistics.Received(New TimeStamp With {.TimeStamp = #2024-03-01 10:15:00#}, 0, Integer.MaxValue))
        Assert.Equal(1, statistics.Received(New TimeStamp With {.TimeStamp = #2024-03-01 10:30:00#}, 0, Integer.MaxValue))
        Assert.Equal(1, statistics.Received(0, Integer.MaxValue))
    End Sub

    <Fact>
    Public Sub CachedCountsFollowRemovedSlots()
        Dim statistics = NewStatistics()
        Add(statistics, Conversation(#2024-03-01 10:01:00#, 5), Conversation(#2024-03-01 10:20:00#, 15))
        Assert.Equal(2, statistics.Received(0, Integer.MaxValue))

        statistics.RemoveEntries(#2024-03-01 10:30:00#)

        Assert.Equal(1, statistics.Received(0, Integer.MaxValue))
    End Sub

    <Fact>
    Public Sub ResetFilterBringsBackTheUnfilteredCounts()
        Dim statistics = NewStatistics()
        Add(statistics, Conversation(#2024-03-01 10:01:00#, 5), Conversation(#2024-03-01 10:20:00#, 15))
        ' A new filter names no skill, so it matches nothing.
        statistics.ApplyFilter(New MCCFilter)
        Assert.Equal(0, statistics.Received(0, Integer.MaxValue))

        statistics.ResetFilter()

        Assert.Equal(2, statistics.Received(0, Integer.MaxValue))
    End Sub

End Class
