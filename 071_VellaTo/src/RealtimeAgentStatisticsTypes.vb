Imports System.Collections.Concurrent
Imports ProtoBuf

''' <summary>
''' Key of the agent conversation statistics: time slot, agent, conversation type, skill and
''' language, plus the histogram bounds of a query. Skill, language and agent are kept as ids.
''' A part left at its empty value (no time, agent 0, type Undefined, skill or language 0) matches
''' every value of that part in MatchesWithData.
''' </summary>
<ProtoContract>
Public Class RealtimeAgentConversationStatisticsKey
    Implements GeneralDefinitions.IFilterable

    <ProtoMember(1)> Private Key As Tuple(Of DateTime, Long, ConversationType, Integer, Integer, Integer, Integer)

    ReadOnly Property TimeStamp As DateTime
        Get
            Return Me.Key.Item1
        End Get
    End Property
    ReadOnly Property AgentId As Long
        Get
            Return Me.Key.Item2
        End Get
    End Property
    ReadOnly Property ConversationType As ConversationType
        Get
            Return Me.Key.Item3
        End Get
    End Property
    ReadOnly Property SkillId As Integer
        Get
            Return Me.Key.Item4
        End Get
    End Property
    ReadOnly Property LanguageId As Integer
        Get
            Return Me.Key.Item5
        End Get
    End Property
    ReadOnly Property Lower As Integer
        Get
            Return Me.Key.Item6
        End Get
    End Property
    ReadOnly Property Upper As Integer
        Get
            Return Me.Key.Item7
        End Get
    End Property

    Sub New(TimeStamp As DateTime, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer)
        Me.Key = New Tuple(Of DateTime, Long, ConversationType, Integer, Integer, Integer, Integer)(TimeStamp, If(agent Is Nothing, 0L, agent.ID), conversationType, If(skill Is Nothing, 0, skill.ID), If(language Is Nothing, 0, language.ID), lower, upper)
    End Sub

    Sub New(TimeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer)
        Me.New(If(TimeStamp Is Nothing, Nothing, TimeStamp.TimeStamp), agent, conversationType, skill, language, lower, upper)
    End Sub

    'needed for proto contract
    Sub New()
    End Sub

    ''' <summary>
    ''' True when every part set in FilterKey equals this key's part. Bounds select histogram bins,
    ''' not entries, so they take no part here.
    ''' </summary>
    Public Function MatchesWithData(FilterKey As RealtimeAgentConversationStatisticsKey) As Boolean
        If FilterKey Is Nothing Then Return True
        Return (FilterKey.TimeStamp = Nothing OrElse FilterKey.TimeStamp = Me.TimeStamp) AndAlso
               (FilterKey.AgentId = 0 OrElse FilterKey.AgentId = Me.AgentId) AndAlso
               (FilterKey.ConversationType = ConversationType.Undefined OrElse FilterKey.ConversationType = Me.ConversationType) AndAlso
               (FilterKey.SkillId = 0 OrElse FilterKey.SkillId = Me.SkillId) AndAlso
               (FilterKey.LanguageId = 0 OrElse FilterKey.LanguageId = Me.LanguageId)
    End Function

    Public Function MatchesFilter(Filter As GeneralDefinitions.MCCFilter) As Boolean Implements GeneralDefinitions.IFilterable.MatchesFilter
        If Filter Is Nothing Then Return True
        Return Filter.MatchesAgent(AgentId) AndAlso
               Filter.MatchesLanguage(LanguageId) AndAlso
               Filter.MatchesSkill(SkillId) AndAlso
               Filter.MatchesConversationType(Me.ConversationType) AndAlso
               Filter.MatchesTimeStamp(Me.TimeStamp)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other = TryCast(obj, RealtimeAgentConversationStatisticsKey)
        Return other IsNot Nothing AndAlso Me.Key.Equals(other.Key)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Key.GetHashCode
    End Function

End Class

''' <summary>
''' Key of the agent action statistics (wrap-up, activity, idle): time slot and agent id. No time
''' or agent 0 in a filter key matches every slot or agent.
''' </summary>
<ProtoContract>
<ProtoInclude(100, GetType(RealtimeAgentActionStatisticsKeyWithBounds))>
Public Class RealtimeAgentActionStatisticsKey
    Implements GeneralDefinitions.IFilterable

    <ProtoMember(1)> Public Property TimeStamp As DateTime
    <ProtoMember(2)> Public Property AgentId As Long

    Sub New(TimeStamp As DateTime, agentId As Long)
        Me.TimeStamp = TimeStamp
        Me.AgentId = agentId
    End Sub

    Sub New(TimeStamp As DateTime, agent As GeneralDefinitions.Struct_Agent)
        Me.New(TimeStamp, If(agent Is Nothing, 0L, agent.ID))
    End Sub

    Sub New(TimeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent)
        Me.New(If(TimeStamp Is Nothing, Nothing, TimeStamp.TimeStamp), If(agent Is Nothing, 0L, agent.ID))
    End Sub

    'needed for proto contract
    Sub New()
    End Sub

    Public Function MatchesWithData(FilterKey As RealtimeAgentActionStatisticsKey) As Boolean
        If FilterKey Is Nothing Then Return True
        Return (FilterKey.TimeStamp = Nothing OrElse FilterKey.TimeStamp = Me.TimeStamp) AndAlso
               (FilterKey.AgentId = 0 OrElse FilterKey.AgentId = Me.AgentId)
    End Function

    Public Function MatchesFilter(Filter As GeneralDefinitions.MCCFilter) As Boolean Implements GeneralDefinitions.IFilterable.MatchesFilter
        If Filter Is Nothing Then Return True
        Return Filter.MatchesAgent(AgentId) AndAlso Filter.MatchesTimeStamp(Me.TimeStamp)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing OrElse obj.GetType IsNot Me.GetType Then Return False
        Dim other As RealtimeAgentActionStatisticsKey = obj
        Return Me.TimeStamp = other.TimeStamp AndAlso Me.AgentId = other.AgentId
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Tuple.Create(Me.TimeStamp, Me.AgentId).GetHashCode
    End Function

End Class

''' <summary>
''' Action key of a bounded query; the bounds belong to its identity, so results for other bounds
''' are cached apart.
''' </summary>
<ProtoContract>
Public Class RealtimeAgentActionStatisticsKeyWithBounds
    Inherits RealtimeAgentActionStatisticsKey

    <ProtoMember(1)> Public Property Lower As Integer
    <ProtoMember(2)> Public Property Upper As Integer

    Sub New(TimeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer)
        MyBase.New(TimeStamp, agent)
        Me.Lower = lower
        Me.Upper = upper
    End Sub

    Sub New(TimeStamp As DateTime, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer)
        MyBase.New(TimeStamp, agent)
        Me.Lower = lower
        Me.Upper = upper
    End Sub

    'needed for proto contract
    Sub New()
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        Dim other As RealtimeAgentActionStatisticsKeyWithBounds = obj
        Return Me.Lower = other.Lower AndAlso Me.Upper = other.Upper
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Tuple.Create(Me.TimeStamp, Me.AgentId, Me.Lower, Me.Upper).GetHashCode
    End Function

End Class

''' <summary>
''' One wrap-up, activity or idle period of an agent.
''' </summary>
<ProtoContract>
Public Class RealtimeAgentActionStatisticsData
    <ProtoMember(1)> Public AgentId As Long
    <ProtoMember(2)> Public Start As DateTime
    <ProtoMember(3)> Public [Stop] As DateTime

    ''' <summary>
    ''' Stop minus Start; a stop before the start counts as zero.
    ''' </summary>
    ReadOnly Property Duration As TimeSpan
        Get
            Dim tmp As TimeSpan = [Stop] - Start
            If tmp < TimeSpan.Zero Then
                Return TimeSpan.Zero
            End If
            Return tmp
        End Get
    End Property
End Class

''' <summary>
''' One histogram bin of an agent's wrap-up, activity and idle periods. The minimums start at
''' TimeSpan.MaxValue so the first period sets them.
''' </summary>
<ProtoContract>
Public Class RealtimeAgentActionHistogramEntry
    <ProtoMember(1)> Public Bin As Integer

    <ProtoMember(2)> Public Wrapup As Integer
    <ProtoMember(3)> Public WrapupDuration As TimeSpan
    <ProtoMember(4)> Public MaxWrapupDuration As TimeSpan
    <ProtoMember(5)> Public MinWrapupDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(6)> Public Activity As Integer
    <ProtoMember(7)> Public ActivityDuration As TimeSpan
    <ProtoMember(8)> Public MaxActivityDuration As TimeSpan
    <ProtoMember(9)> Public MinActivityDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(10)> Public Idle As Integer
    <ProtoMember(11)> Public IdleDuration As TimeSpan
    <ProtoMember(12)> Public MaxIdleDuration As TimeSpan
    <ProtoMember(13)> Public MinIdleDuration As TimeSpan = TimeSpan.MaxValue
End Class

''' <summary>
''' One histogram bin of an agent's conversations: for each kind the total and unique counts, the
''' summed duration and the longest and shortest duration. The minimums start at
''' TimeSpan.MaxValue so the first record sets them.
''' </summary>
<ProtoContract>
Public Class RealtimeAgentConversationHistogramEntry
    <ProtoMember(1)> Public Bin As Integer

    <ProtoMember(2)> Public TotalPresented As Integer
    <ProtoMember(3)> Public UniquePresented As Integer
    <ProtoMember(4)> Public PresentedDuration As TimeSpan
    <ProtoMember(5)> Public MaxPresentedDuration As TimeSpan
    <ProtoMember(6)> Public MinPresentedDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(7)> Public TotalOnHold As Integer
    <ProtoMember(8)> Public UniqueOnHold As Integer
    <ProtoMember(9)> Public OnHoldDuration As TimeSpan
    <ProtoMember(10)> Public MaxOnHoldDuration As TimeSpan
    <ProtoMember(11)> Public MinOnHoldDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(12)> Public TotalConnected As Integer
    <ProtoMember(13)> Public UniqueConnected As Integer
    <ProtoMember(14)> Public ConnectedDuration As TimeSpan
    <ProtoMember(15)> Public MaxConnectedDuration As TimeSpan
    <ProtoMember(16)> Public MinConnectedDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(17)> Public TotalRejected As Integer
    <ProtoMember(18)> Public UniqueRejected As Integer
    <ProtoMember(19)> Public RejectedDuration As TimeSpan
    <ProtoMember(20)> Public MaxRejectedDuration As TimeSpan
    <ProtoMember(21)> Public MinRejectedDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(22)> Public TotalIgnored As Integer
    <ProtoMember(23)> Public UniqueIgnored As Integer
    <ProtoMember(24)> Public IgnoredDuration As TimeSpan
    <ProtoMember(25)> Public MaxIgnoredDuration As TimeSpan
    <ProtoMember(26)> Public MinIgnoredDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(27)> Public TotalTransferred As Integer
    <ProtoMember(28)> Public UniqueTransferred As Integer
    <ProtoMember(29)> Public TransferredDuration As TimeSpan
    <ProtoMember(30)> Public MaxTransferredDuration As TimeSpan
    <ProtoMember(31)> Public MinTransferredDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(32)> Public TotalPicked As Integer
    <ProtoMember(33)> Public UniquePicked As Integer
    <ProtoMember(34)> Public PickedDuration As TimeSpan
    <ProtoMember(35)> Public MaxPickedDuration As TimeSpan
    <ProtoMember(36)> Public MinPickedDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(37)> Public TotalPushed As Integer
    <ProtoMember(38)> Public UniquePushed As Integer
    <ProtoMember(39)> Public PushedDuration As TimeSpan
    <ProtoMember(40)> Public MaxPushedDuration As TimeSpan
    <ProtoMember(41)> Public MinPushedDuration As TimeSpan = TimeSpan.MaxValue

    <ProtoMember(42)> Public TotalQuickPicked As Integer
    <ProtoMember(43)> Public UniqueQuickPicked As Integer
    <ProtoMember(44)> Public QuickPickedDuration As TimeSpan
    <ProtoMember(45)> Public MaxQuickPickedDuration As TimeSpan
    <ProtoMember(46)> Public MinQuickPickedDuration As TimeSpan = TimeSpan.MaxValue
End Class
