' Keeps conversation statistics: a protobuf-serialized store of
' RealtimeConversationStatisticsEntry values keyed by RealtimeConversationStatisticsKey, a
' serialized configuration, and many ConcurrentDictionary caches of derived counts, averages,
' extremes and rates per category. Incoming RealtimeConversationStatisticsData and
' RealtimeConversationStateData items are posted to two ActionBlocks, whose delegates hand each
' item to HandleConversationStatistics or HandleConversationStateStatistics. The Received
' overloads are thin entry points that all funnel into getReceived. Each overload fills every
' filter the caller leaves out with a fixed value and passes the bounds 0 and Integer.MaxValue.
' The caches are ConcurrentDictionary instances, so the dataflow handlers and readers on other
' threads can touch them without an outer lock, though nothing here makes an update spanning
' several dictionaries atomic.
Imports System.Collections.Concurrent
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports VellaTo.StatisticSupportDefinitions
Imports wellevex.DataFlow
Imports wellevex.Serializer.Binary

<ProtoContract(IgnoreListHandling:=True)>
<ProtoSerializeInheritedAsBase>
Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Received group, eight caches: the plain count, its average, its maximum and minimum, a rate,
    ''' and the rate's maximum, minimum and average. Counts and their extremes are Integer, while
    ''' averages and rates are Double so fractional values survive. Every later category repeats
    ''' this layout, and each metric has its own dictionary, so reading or replacing one value never
    ''' touches another.
    ''' </summary>
    Private ReceivedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    ''' <summary>
    ''' Averages are kept as Double, so an average of 3 and 4 is stored as 3.5 rather than being
    ''' truncated to 3 as an Integer field would be.
    ''' </summary>
    Private averageReceivedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    ''' <summary>
    ''' Maximum and minimum stay Integer because they are taken from whole counts, never from
    ''' averages.
    ''' </summary>
    Private MaxReceivedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinReceivedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    ''' <summary>
    ''' The rate side mirrors the count side, but every one of its four dictionaries holds Double
    ''' values.
    ''' </summary>
    Private ReceivedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxReceivedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinReceivedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AverageReceivedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Transferred group, with the same eight-dictionary layout as the Received group and the same
    ''' CacheKeyWithBounds key type, so one key can be looked up across categories.
    ''' </summary>
    Private TransferredResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageTransferredResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxTransferredResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinTransferredResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private TransferredRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxTransferredRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinTransferredRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AverageTransferredRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Total group, following the same count, average, extreme and rate pattern.
    ''' </summary>
    Private TotalResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageTotalResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxTotalResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinTotalResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private TotalRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxTotalRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinTotalRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AverageTotalRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Pushed group, following the same pattern.
    ''' </summary>
    Private PushedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averagePushedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxPushedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinPushedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private PushedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxPushedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinPushedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AveragePushedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Picked group, following the same pattern.
    ''' </summary>
    Private PickedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averagePickedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxPickedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinPickedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private PickedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxPickedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinPickedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AveragePickedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Connected group, following the same pattern.
    ''' </summary>
    Private ConnectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageConnectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxConnectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinConnectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private ConnectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxConnectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinConnectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AverageConnectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Abandoned group, following the same pattern.
    ''' </summary>
    Private AbandonedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageAbandonedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxAbandonedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinAbandonedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private AbandonedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxAbandonedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinAbandonedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AverageAbandonedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Group with no category prefix, following the same pattern.
    ''' </summary>
    Private Results As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private RateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private AverageRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Duration caches differ from every other group: they are keyed by CacheKey rather than
    ''' CacheKeyWithBounds and hold TimeSpan values. A duration lookup therefore carries no lower or
    ''' upper bound, and the group has no rate dictionaries.
    ''' </summary>
    Private durationResults As New ConcurrentDictionary(Of CacheKey, TimeSpan)
    Private AverageDurationResults As New ConcurrentDictionary(Of CacheKey, TimeSpan)
    Private maxDurationResults As New ConcurrentDictionary(Of CacheKey, TimeSpan)
    Private minDurationResults As New ConcurrentDictionary(Of CacheKey, TimeSpan)

    ''' <summary>
    ''' Rejected group, following the eight-dictionary pattern.
    ''' </summary>
    Private RejectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageRejectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxRejectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinRejectedResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private RejectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxRejectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinRejectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private averageRejectedRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Unhandled group, following the eight-dictionary pattern.
    ''' </summary>
    Private UnhandledResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private averageUnhandledResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxUnhandledResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private MinUnhandledResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Integer)
    Private UnhandledRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MaxUnhandledRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private MinUnhandledRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)
    Private averageUnhandledRateResults As New ConcurrentDictionary(Of CacheKeyWithBounds, Double)

    ''' <summary>
    ''' Event carrying RealtimeConversationStateStatisticsAddedEventArgs; subscribers must not
    ''' assume which thread raises it.
    ''' </summary>
    Public Event RealtimeConversationStateStatisticsDataAdded As EventHandler(Of RealtimeConversationStateStatisticsAddedEventArgs)
    ''' <summary>
    ''' Event carrying RealtimeConversationStatisticsDataAddedEventArgs, paired with the statistics
    ''' block below.
    ''' </summary>
    Public Event RealtimeConversationStatisticsDataAdded As EventHandler(Of RealtimeConversationStatisticsDataAddedEventArgs)

    ''' <summary>
    ''' Dataflow entry point for statistics data: each item posted here goes to
    ''' HandleConversationStatistics through the lambda. The block is created in the field
    ''' initializer, so it exists as soon as an instance does. It is ReadOnly, so the reference
    ''' producers post to can never be replaced.
    ''' </summary>
    Friend ReadOnly AddStatisticsActionBlock As New ActionBlock(Of RealtimeConversationStatisticsData)(Sub(Statistics As RealtimeConversationStatisticsData)
                                                                                                           HandleConversationStatistics(Statistics)
                                                                                                       End Sub)

    ''' <summary>
    ''' Matching entry point for state data, routed to HandleConversationStateStatistics; despite
    ''' its parameter name, the lambda receives a RealtimeConversationStateData item.
    ''' </summary>
    Friend ReadOnly AddStatusActionBlock As New ActionBlock(Of RealtimeConversationStateData)(Sub(Statistics As RealtimeConversationStateData)
                                                                                                  HandleConversationStateStatistics(Statistics)
                                                                                              End Sub)

    ''' <summary>
    ''' One hour is 60 minutes times 60 seconds, so 3600 seconds; for example, 7200 seconds divided
    ''' by this constant gives 2.
    ''' </summary>
    Private Const SecondsPerHour As Integer = 3600

    ''' <summary>
    ''' Field number 1 in the protobuf contract, and one of only two members in this part of the
    ''' class marked with ProtoMember. protobuf-net ignores unmarked fields, so the caches above are
    ''' not written out. Because the class uses IgnoreListHandling, protobuf-net serializes it as a
    ''' contract with members rather than as a list.
    ''' </summary>
    <ProtoMember(1)>
    Public ConversationStatisticsStore As New ConcurrentDictionary(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)

    ''' <summary>
    ''' Field number 2 in the protobuf contract; it is Friend, so code outside the assembly cannot
    ''' reach it, but it is still serialized with the store.
    ''' </summary>
    <ProtoMember(2)>
    Friend StatisticsConfiguration As Struct_StatisticsConfiguration

    ''' <summary>
    ''' Private monitor object for code in this class that synchronizes on it; being ReadOnly, every
    ''' caller locks the same instance for the object's lifetime.
    ''' </summary>
    Private ReadOnly FillLock As New Object

    ''' <summary>
    ''' Skill and language collections held as IEnumerable, so the type does not say whether they
    ''' are materialized or evaluated lazily on each enumeration.
    ''' </summary>
    Private SkillsAvailable As IEnumerable(Of Struct_Skill)
    Private LanguagesAvailable As IEnumerable(Of Struct_Language)

    ''' <summary>
    ''' Sequence of store key and entry pairs, typed as IEnumerable, so it may be a live query
    ''' rather than a copy of the store.
    ''' </summary>
    Private _Data As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))

    ''' <summary>
    ''' Flag kept alongside _Data.
    ''' </summary>
    Private _Filtered As Boolean

    ''' <summary>
    ''' Second lock object, separate from FillLock, so code locking on one does not block code
    ''' locking on the other.
    ''' </summary>
    Private cloneLock As New Object

#Region "Getter"

    ''' <summary>
    ''' The only overload that takes every filter. Even here the bounds are fixed at 0 and
    ''' Integer.MaxValue, a range that covers every non-negative Integer count, so no Received
    ''' overload lets a caller narrow them.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getReceived(Timestamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passes Nothing for the timestamp, skill and language, which in VB means null for a reference
    ''' type or the default value for a value type. It passes ConversationState.Initialized and
    ''' ConversationType.Undefined for the two enum filters.
    ''' </summary>
    Public Function Received() As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, each overload forwards the arguments it has and substitutes the same fixed
    ''' values for the rest. For example, this one differs from the parameterless form only in the
    ''' timestamp.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads are distinguished solely by the order and types of their parameters, so a new
    ''' overload must use a type sequence not already present here or it will not compile.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
        Return getReceived(Timestamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the conversation type is supplied; the state filter falls back to Initialized.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill-only filter with a timestamp; language stays Nothing.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language-only filter with a timestamp; skill stays Nothing.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, language As Struct_Language) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type are forwarded together, while skill and language stay Nothing.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getReceived(Timestamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is forwarded with the state; the type falls back to Undefined.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Integer
        Return getReceived(Timestamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language is forwarded with the state; the type falls back to Undefined.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Integer
        Return getReceived(Timestamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getReceived(Timestamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is forwarded with both enum filters; language stays Nothing.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getReceived(Timestamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language is forwarded with both enum filters; skill stays Nothing.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getReceived(Timestamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The state falls back to Initialized while the type and skill are forwarded.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Received(Timestamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the state is forwarded; the state falls back to Initialized.
    ''' </summary>
    Public Function Received(Timestamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Received(Timestamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getReceived(Timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The timestamp-free overloads start here. Each passes Nothing as the timestamp and otherwise
    ''' mirrors the timestamped overload with the same remaining parameters.
    ''' </summary>
    Public Function Received(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getReceived(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State-only filter with no timestamp.
    ''' </summary>
    Public Function Received(conversationState As GeneralEnums.ConversationState) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Received(conversationType As ConversationType) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Received(skill As Struct_Skill) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language-only filter: everything but the language takes its fixed default value.
    ''' </summary>
    Public Function Received(language As Struct_Language) As Integer
        Return getReceived(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Received(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Received(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Received(conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Received(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is forwarded with both enum filters and no timestamp.
    ''' </summary>
    Public Function Received(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The last overload forwards language with both enum filters and no timestamp, again with the
    ''' fixed 0 and Integer.MaxValue bounds.
    ''' </summary>
    Public Function Received(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getReceived(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

End Class
