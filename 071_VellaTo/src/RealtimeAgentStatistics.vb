' Holds realtime agent statistics in thread-safe concurrent dictionaries keyed by conversation,
' action and last-termination keys, plus a statistics configuration, in a form protobuf-net can
' serialize. Four events announce added conversation, wrapup, activity and idle data. Properties
' and fields without ProtoMember hold an applied filter, its time-stamp range and filtered views
' of the stores.
Imports System.Collections.Concurrent
Imports wellevex.EMail
Imports wellevex.DataFlow

Imports ProtoBuf

<ProtoContract>
Partial Public Class RealtimeAgentStatistics

















    Public Event RealtimeAgentConversationStatisticsDataAdded As EventHandler(Of RealtimeAgentConversationStatisticsDataAddedEventArgs)
    Public Event RealtimeAgentWrapupStatisticsDataAdded As EventHandler(Of RealtimeAgentWrapupStatisticsDataAddedEventArgs)
    Public Event RealtimeAgentActivityStatisticsDataAdded As EventHandler(Of RealtimeAgentActivityStatisticsDataAddedEventArgs)
    Public Event RealtimeAgentIdleStatisticsDataAdded As EventHandler(Of RealtimeAgentIdleStatisticsDataAddedEventArgs)
    ''' <summary>
    ''' The ProtoMember numbers identify each field in serialized data, so changing or reusing them
    ''' breaks reading data written earlier.
    ''' </summary>
    <ProtoMember(1)>
    Public AgentConversationStatisticsStore As New ConcurrentDictionary(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)

    <ProtoMember(2)>
    Public AgentActionStatisticsStore As New ConcurrentDictionary(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry)

    ''' <summary>
    ''' protobuf-net serializes this Friend field too, because the attribute decides and not the
    ''' visibility.
    ''' </summary>
    <ProtoMember(3)>
    Friend StatisticsConfiguration As Struct_StatisticsConfiguration

    <ProtoMember(4)>
    Public LastConversationTermination As New ConcurrentDictionary(Of LastConversationTerminationKey, Date)

    ''' <summary>
    ''' Without ProtoMember, the filter, its time stamps and the fields below are left out of
    ''' serialized data.
    ''' </summary>
    Property AppliedFilter As GeneralDefinitions.MCCFilter
    ''' <summary>
    ''' With these opposite starting values, Min(FilteredMinTimeStamp, t) and
    ''' Max(FilteredMaxTimeStamp, t) both return t for a first time stamp t.
    ''' </summary>
    Property FilteredMinTimeStamp As Date = Date.MaxValue
    Property FilteredMaxTimeStamp As Date = Date.MinValue


    Dim _ConversationData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
    Dim _ActionData As IEnumerable(Of KeyValuePair(Of RealtimeAgentActionStatisticsKey, RealtimeAgentActionStatisticsEntry))


    Dim _Filtered As Boolean
    Dim skillsAvailable As IEnumerable(Of GeneralDefinitions.Struct_Skill)
    Dim languagesAvailable As IEnumerable(Of GeneralDefinitions.Struct_Language)
    Dim agentsAvailable As IEnumerable(Of GeneralDefinitions.Struct_Agent)


End Class
