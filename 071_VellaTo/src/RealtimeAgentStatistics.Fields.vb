Imports System.Collections.Concurrent
Imports System.Runtime.CompilerServices
Imports wellevex.DataFlow

Partial Public Class RealtimeAgentStatistics

#Region "Members"

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional lower
    ''' and upper bounds) to the result value representing the current agent
    ''' idle statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private IdleResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKeyWithBounds, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the current agent idle
    ''' statistics duration.
    ''' </summary>
    ''' <remarks></remarks>
    Private IdleDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current max agent idle statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxIdleResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current max agent idle statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxIdleDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current min agent idle statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinIdleResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current min agent idle statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinIdleDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current average agent idle statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageIdleResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current average agent idle statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageIdleDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional lower
    ''' and upper bounds) to the result value representing the current agent
    ''' acctivity statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private ActivityResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKeyWithBounds, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the current agent activity
    ''' statistics duration.
    ''' </summary>
    ''' <remarks></remarks>
    Private ActivityDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current max agent activity statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxActivityResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current max agent activity statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxActivityDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current min agent activity statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinActivityResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current min agent activity statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinActivityDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current average agent activity statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageActivityResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and for the agent
    ''' associated with an agent login call action) to the result value
    ''' representing the current average agent activity statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageActivityDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Connected statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private ConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Connected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Connected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Connected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Connected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private ConnectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Connected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxConnectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Connected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinConnectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Connected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageConnectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Ignored statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private IgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Ignored
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Ignored
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Ignored
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Ignored duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private IgnoredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Ignored duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxIgnoredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Ignored duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinIgnoredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Ignored duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageIgnoredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent OnHold statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private OnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent OnHold
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent OnHold
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent OnHold
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent OnHold duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private OnHoldDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent OnHold duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxOnHoldDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent OnHold duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinOnHoldDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent OnHold duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageOnHoldDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent QuickPicked statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private QuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent QuickPicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent QuickPicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent QuickPicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent QuickPicked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private QuickPickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent QuickPicked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxQuickPickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent QuickPicked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinQuickPickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent QuickPicked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageQuickPickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Picked statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private PickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Picked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Picked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Picked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AveragePickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Picked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private PickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Picked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxPickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Picked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinPickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Picked duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AveragePickedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Presented statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private PresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Presented
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxPresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Presented
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinPresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Presented
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AveragePresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Presented duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private PresentedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Presented duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxPresentedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Presented duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinPresentedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Presented duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AveragePresentedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Pushed statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private PushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Pushed
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxPushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Pushed
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinPushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Pushed
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AveragePushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Pushed duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private PushedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Pushed duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxPushedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Pushed duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinPushedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Pushed duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AveragePushedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent UniqueQuickPicked statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniqueQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniqueQuickPicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniqueQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniqueQuickPicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniqueQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniqueQuickPicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniqueQuickPickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent UniquePushed statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniquePushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniquePushed
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniquePushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniquePushed
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniquePushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniquePushed
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniquePushedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent UniquePicked statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniquePickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniquePicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniquePickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniquePicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniquePickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniquePicked
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniquePickedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' The current number of unique conversation ids that were connected to the agent
    ''' in a real-time statistics bucket.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniqueConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniqueConnected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniqueConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniqueConnected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniqueConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniqueConnected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniqueConnectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' The current number of unique conversation ids that were ignored by the agent
    ''' in a real-time statistics bucket.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniqueIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniqueIgnored
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniqueIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniqueIgnored
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniqueIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniqueIgnored
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniqueIgnoredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' The current number of unique conversation ids that were placed on onhold
    ''' by the agent in a real-time statistics bucket.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniqueOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniqueOnHold
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniqueOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniqueOnHold
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniqueOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniqueOnHold
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniqueOnHoldResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent UniquePresented statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniquePresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniquePresented
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniquePresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniquePresented
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniquePresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniquePresented
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniquePresentedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Rejected statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private RejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Rejected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Rejected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Rejected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Rejected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private RejectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Rejected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxRejectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Rejected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinRejectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Rejected duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageRejectedDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' The current number of unique conversation ids that were rejected
    ''' in a real-time statistics bucket.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniqueRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniqueRejected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniqueRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniqueRejected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniqueRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniqueRejected
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniqueRejectedResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' The current number of unique conversation ids that were transferred
    ''' in a real-time statistics bucket.
    ''' </summary>
    ''' <remarks></remarks>
    Private UniqueTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent UniqueTransferred
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxUniqueTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent UniqueTransferred
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinUniqueTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent UniqueTransferred
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageUniqueTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)

    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Transferred statistics
    ''' result.
    ''' </summary>
    ''' <remarks></remarks>
    Private TransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Transferred
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Transferred
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Transferred
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageTransferredResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, Double)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current agent Transferred duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks></remarks>
    Private TransferredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current max agent Transferred duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MaxTransferredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current min agent Transferred duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private MinTransferredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)
    ''' <summary>
    ''' Mapping of result key (that contains the time stamp and optional queue)
    ''' to the result value representing the current average agent Transferred duration
    ''' statistics result.
    ''' </summary>
    ''' <remarks>Only used to hold inter-process results</remarks>
    Private AverageTransferredDurationResults As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, TimeSpan)

    ''' <summary>
    ''' Each block runs the named handler for every item posted to it. Conversation, wrap-up,
    ''' activity and idle data each have their own block and handler.
    ''' </summary>
    Private AddAgentConversationStatisticsActionBlock As New ActionBlock(Of RealtimeAgentConversationStatisticsData)(Sub(Statistics As RealtimeAgentConversationStatisticsData) HandleConversationStatisticsData(Statistics))
    Private AddAgentWrapupStatisticsActionBlock As New ActionBlock(Of RealtimeAgentActionStatisticsData)(Sub(Statistics As RealtimeAgentActionStatisticsData) HandleWrapupStatisticsData(Statistics))
    Private AddAgentActivityStatisticsActionBlock As New ActionBlock(Of RealtimeAgentActionStatisticsData)(Sub(Statistics As RealtimeAgentActionStatisticsData) HandleActivityStatisticsData(Statistics))
    Private AddAgentIdleStatisticsActionBlock As New ActionBlock(Of RealtimeAgentActionStatisticsData)(Sub(Statistics As RealtimeAgentActionStatisticsData) HandleIdleStatisticsData(Statistics))

    ''' <summary>
    ''' Unlike the other maps, this is a plain Dictionary, which does not support concurrent writes.
    ''' Any use from more than one thread needs outside synchronization.
    ''' </summary>
    Private presentedValues As New Dictionary(Of RealtimeAgentConversationStatisticsKey, Integer)
    ''' <summary>
    ''' This object is private, so no code outside this class can take a lock on it.
    ''' </summary>
    Private cloneLock As Object = New Object

    ''' <summary>
    ''' The wrap-up results follow the same layout as the idle and activity maps. Only the count map
    ''' is keyed with bounds, while durations, maximums, minimums and averages are keyed by time
    ''' stamp and agent only. Average counts are kept as Double and average durations as TimeSpan.
    ''' </summary>
    Private wrapupResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKeyWithBounds, Integer)
    Private wrapupDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    Private MaxWrapupResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Integer)
    Private MaxWrapupDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    Private MinWrapupResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Integer)
    Private MinWrapupDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)
    Private AverageWrapupResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, Double)
    Private AverageWrapupDurationResults As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, TimeSpan)

#End Region
#Region "Idle"

    ''' <summary>
    ''' All Idle overloads forward to getIdle. A missing time stamp or agent is passed as Nothing, a
    ''' missing lower bound as 0 and a missing upper bound as Integer.MaxValue. So Idle() and
    ''' Idle(0, Integer.MaxValue) build their result key from the same arguments.
    ''' </summary>
    Public Function Idle() As Integer
        Return getIdle(Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Idle(timeStamp As TimeStamp) As Integer
        Return getIdle(timeStamp, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Idle(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return getIdle(Nothing, agent, 0, Integer.MaxValue)
    End Function

    Public Function Idle(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return getIdle(timeStamp, agent, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With only an upper bound given, lower is 0. For example, Idle(5) passes the bounds 0 and 5.
    ''' </summary>
    Public Function Idle(upper As Integer) As Integer
        Return getIdle(Nothing, Nothing, 0, upper)
    End Function

    Public Function Idle(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getIdle(timeStamp, Nothing, 0, upper)
    End Function

    Public Function Idle(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return getIdle(Nothing, agent, 0, upper)
    End Function

    Public Function Idle(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return getIdle(timeStamp, agent, 0, upper)
    End Function

    ''' <summary>
    ''' Lower and upper are passed on unchecked. Nothing here rejects a negative value or a lower
    ''' bound greater than the upper bound.
    ''' </summary>
    Public Function Idle(lower As Integer, upper As Integer) As Integer
        Return getIdle(Nothing, Nothing, lower, upper)
    End Function

    Public Function Idle(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getIdle(timeStamp, Nothing, lower, upper)
    End Function

    Public Function Idle(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return getIdle(Nothing, agent, lower, upper)
    End Function

    Public Function Idle(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return getIdle(timeStamp, agent, lower, upper)
    End Function

    ''' <summary>
    ''' Returns the total idle count within lower and upper over all entries selected for the key.
    ''' It is computed once per key and then kept in IdleResults.
    ''' </summary>
    Private Function getIdle(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Dim Result As Integer
        ' Nothing for timeStamp or agent goes into the key unchanged. Which store entries that
        ' selects is decided by getActionResultData, not here.
        Dim ResultKey As New RealtimeAgentActionStatisticsKeyWithBounds(timeStamp, agent, lower, upper)
        ' A cached result is returned as it is. This method never recomputes or refreshes a value
        ' once it has been stored under a key. The key includes lower and upper, so the same time
        ' stamp and agent with different bounds are cached and computed separately.
        If Not IdleResults.TryGetValue(ResultKey, Result) Then
            ' The data is selected with the bounded key. The duration and maximum queries select
            ' with a key that has no bounds.
            Dim Data As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)) = getActionResultData(ResultKey)
            ' An empty selection gives 0. Sum over an empty sequence would also give 0, so this
            ' branch only skips the call.
            If Data.Count > 0 Then
                ' Each entry's histogram counts only within lower and upper, and the counts are
                ' added across all selected entries. For example, two entries reporting 3 and 4
                ' give 7. Enumerable.Sum over Integer is checked, so a total above
                ' Integer.MaxValue throws OverflowException rather than wrapping.
                Result = Data.Sum(Function(Entry As KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)) Entry.Value.ActionHistogram.Idle(lower, upper))
            Else
                Result = 0
            End If
            ' The update function ignores the existing value and returns Result. If another thread
            ' stored a value for the same key after the TryGetValue miss, this call's value
            ' replaces it. Two threads may both compute the sum, and the last one to write wins.
            IdleResults.AddOrUpdate(ResultKey, Result, Function(ExistingKey As RealtimeAgentActionStatisticsKeyWithBounds, ExistingValue As Integer) Result)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' The duration overloads take no bounds. Their results are keyed by time stamp and agent only
    ''' and do not depend on the bounds used for Idle.
    ''' </summary>
    Public Function IdleDuration() As TimeSpan
        Return getIdleDuration(Nothing, Nothing)
    End Function

    Public Function IdleDuration(timeStamp As TimeStamp) As TimeSpan
        Return getIdleDuration(timeStamp, Nothing)
    End Function

    Public Function IdleDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return getIdleDuration(Nothing, agent)
    End Function

    Public Function IdleDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return getIdleDuration(timeStamp, agent)
    End Function

    ''' <summary>
    ''' Returns the total idle duration over all selected entries, cached per time stamp and agent
    ''' in IdleDurationResults. Bounds play no part.
    ''' </summary>
    Private Function getIdleDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Dim Result As TimeSpan
        Dim ResultKey As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
        ' As with the counts, a stored duration is returned without looking at the entries again.
        If Not IdleDurationResults.TryGetValue(ResultKey, Result) Then
            Dim Data As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)) = getActionResultData(ResultKey)
            ' An empty selection gives TimeSpan.Zero.
            If Data.Count > 0 Then
                ' Durations are added as Long ticks and turned back into a TimeSpan. For example,
                ' 2 minutes (1,200,000,000 ticks) plus 3 minutes (1,800,000,000 ticks) gives
                ' 3,000,000,000 ticks, which is 5 minutes. Enumerable.Sum over Long is checked, so
                ' a total beyond Long.MaxValue throws OverflowException.
                Result = New TimeSpan(Data.Sum(Function(Entry As KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)) Entry.Value.ActionHistogram.IdleDuration().Ticks))
            Else
                Result = TimeSpan.Zero
            End If
            ' If another thread stored a duration for this key after the miss, it is replaced by
            ' this value.
            IdleDurationResults.AddOrUpdate(ResultKey, Result, Function(ExistingKey As RealtimeAgentActionStatisticsKey, ExistingValue As TimeSpan) Result)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' The MaxIdle overloads forward to getMaxIdle, passing Nothing for an omitted time stamp or
    ''' agent. They take no bounds.
    ''' </summary>
    Public Function MaxIdle() As Integer
        Return getMaxIdle(Nothing, Nothing)
    End Function

    Public Function MaxIdle(timeStamp As TimeStamp) As Integer
        Return getMaxIdle(timeStamp, Nothing)
    End Function

    Public Function MaxIdle(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return getMaxIdle(Nothing, agent)
    End Function

    Public Function MaxIdle(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return getMaxIdle(timeStamp, agent)
    End Function

    ''' <summary>
    ''' Returns the largest per-entry MaxIdle among the selected entries, cached per time stamp and
    ''' agent.
    ''' </summary>
    Private Function getMaxIdle(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Dim Result As Integer
        Dim ResultKey As New RealtimeAgentActionStatisticsKey(timeStamp, agent)
        ' On a miss, the maximum is computed from the selected entries and cached here. Later
        ' calls with the same key then skip the computation.
        If Not MaxIdleResults.TryGetValue(ResultKey, Result) Then
            Dim Data As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)) = getActionResultData(ResultKey)
            ' Enumerable.Max throws InvalidOperationException on an empty sequence of Integer.
            ' This count check is what makes an empty selection return 0 instead of failing. For
            ' example, entries whose histograms report MaxIdle values of 2, 5 and 3 give 5.
            If Data.Count > 0 Then
                Result = Data.Max(Function(Entry As KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)) Entry.Value.ActionHistogram.MaxIdle())
            Else
                Result = 0
            End If
            ' As in getIdle, any value stored for the key in the meantime is replaced by this one.
            MaxIdleResults.AddOrUpdate(ResultKey, Result, Function(ExistingKey As RealtimeAgentActionStatisticsKey, ExistingValue As Integer) Result)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' The MaxIdleDuration overloads forward to getMaxIdleDuration, passing Nothing for an omitted
    ''' time stamp or agent.
    ''' </summary>
    Public Function MaxIdleDuration() As TimeSpan
        Return getMaxIdleDuration(Nothing, Nothing)
    End Function

    Public Function MaxIdleDuration(timeStamp As TimeStamp) As TimeSpan
        Return getMaxIdleDuration(timeStamp, Nothing)
    End Function

    Public Function MaxIdleDuration(agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return getMaxIdleDuration(Nothing, agent)
    End Function

    Public Function MaxIdleDuration(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As TimeSpan
        Return getMaxIdleDuration(timeStamp, agent)
    End Function

#End Region
End Class
