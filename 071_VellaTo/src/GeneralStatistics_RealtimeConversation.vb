' Defines protobuf-net serialisable types for realtime conversation statistics. The first is a key
' of time stamp, skill ID, language ID and conversation type that can be compared, hashed and
' checked against a filter. Next comes an entry holding an outcome histogram and a state
' histogram, and last a record of one conversation state with its start and end times. The key
' stores its four values in one private tuple, which is also its only serialised member, so the
' read-only properties, equality and hashing all go through it.
Imports ProtoBuf

''' <summary>
''' AsReferenceDefault makes protobuf-net track instances of this type as references, so a key
''' shared within one object graph is written once and restored as one object.
''' </summary>
<ProtoContract(AsReferenceDefault:=True)>
<ProtoBuf.ProtoInclude(100, GetType(RealtimeConversationStateData))>
Public Class RealtimeConversationStatisticsKey
    Implements GeneralDefinitions.IFilterable

    ''' <summary>
    ''' Tag 1 must stay unchanged for previously serialised data to load.
    ''' </summary>
    <ProtoMember(1)> Private Key As Tuple(Of DateTime, Integer, Integer, ConversationType)

    ReadOnly Property TimeStamp As DateTime
        Get
            Return Me.Key.Item1
        End Get
    End Property
    ReadOnly Property SkillId As Integer
        Get
            Return Me.Key.Item2
        End Get
    End Property
    ReadOnly Property LanguageId As Integer
        Get
            Return Me.Key.Item3
        End Get
    End Property
    ReadOnly Property ConversationType As ConversationType
        Get
            Return Me.Key.Item4
        End Get
    End Property

    Sub New(TimeStamp As DateTime, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language)
        Me.Key = New Tuple(Of DateTime, Integer, Integer, ConversationType)(TimeStamp, If(skill Is Nothing, 0, skill.ID), If(language Is Nothing, 0, language.ID), conversationType)
    End Sub

    Sub New(TimeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language)
        ' A missing time stamp object gives the default DateTime, and a missing skill or language
        ' gives ID 0.
        Me.Key = New Tuple(Of DateTime, Integer, Integer, ConversationType)(If(TimeStamp Is Nothing, Nothing, TimeStamp.TimeStamp), If(skill Is Nothing, 0, skill.ID), If(language Is Nothing, 0, language.ID), conversationType)
    End Sub

    Sub New(TimeStamp As DateTime, conversationType As ConversationType, skillId As Integer, languageId As Integer)
        Me.Key = New Tuple(Of DateTime, Integer, Integer, ConversationType)(TimeStamp, skillId, languageId, conversationType)
    End Sub

    'needed for proto contract
    Sub New()
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        ' The type must match exactly. A CacheKey, any other type and Nothing give False.
        If obj IsNot Nothing AndAlso GetType(RealtimeConversationStatisticsKey) Is obj.GetType Then
            Dim otherKey As RealtimeConversationStatisticsKey = obj
            Return Me = otherKey
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The tuple hash covers the four values that the = operator compares, so equal keys hash
        ' alike.
        Return Me.Key.GetHashCode
    End Function

    Public Shared Operator =(KeyA As RealtimeConversationStatisticsKey, KeyB As RealtimeConversationStatisticsKey) As Boolean
        Return KeyA.TimeStamp = KeyB.TimeStamp AndAlso KeyA.LanguageId = KeyB.LanguageId AndAlso KeyA.SkillId = KeyB.SkillId AndAlso KeyA.ConversationType = KeyB.ConversationType
    End Operator

    Public Shared Operator <>(KeyA As RealtimeConversationStatisticsKey, KeyB As RealtimeConversationStatisticsKey) As Boolean
        Return Not KeyA = KeyB
    End Operator

    Public Function MatchesFilter(Filter As GeneralDefinitions.MCCFilter) As Boolean Implements GeneralDefinitions.IFilterable.MatchesFilter
        ' With no filter there is no restriction, so every key matches.
        If Filter Is Nothing Then Return True

        ' All four checks must pass, and evaluation stops at the first one that fails.
        Return Filter.MatchesLanguage(LanguageId) AndAlso
               Filter.MatchesSkill(SkillId) AndAlso
               Filter.MatchesConversationType(Me.ConversationType) AndAlso
               Filter.MatchesTimeStamp(Me.TimeStamp)
    End Function

End Class

<ProtoContract()>
Public Class RealtimeConversationStatisticsEntry
    <ProtoMember(1)> Public Property OutcomeHistogram As RealtimeConversationOutcomeHistogram
    <ProtoMember(2)> Public Property StateHistogram As RealtimeConversationStateHistogram

    'needed for proto contract
    Public Sub New()
    End Sub

    Public Sub New(HistogramBins As Integer())
        ' The bins go to the outcome histogram only; the state histogram is built without
        ' arguments.
        Me.OutcomeHistogram = New RealtimeConversationOutcomeHistogram(HistogramBins)
        Me.StateHistogram = New RealtimeConversationStateHistogram
    End Sub

End Class

<ProtoContract()> Public Class RealtimeConversationStateData
    <ProtoMember(1)> Public SkillId As Integer
    <ProtoMember(2)> Public State As GeneralEnums.ConversationState
    <ProtoMember(4)> Public LanguageId As Integer
    <ProtoMember(5)> Public ConversationStartTime As DateTime
    <ProtoMember(6)> Public ConversationType As ConversationType
    <ProtoMember(7)> Public StateStartTime As DateTime
    <ProtoMember(8)> Public StateEndTime As DateTime

    'needed for proto contract
    Sub New()
    End Sub



    ReadOnly Property Duration As TimeSpan
        Get
            Dim tmp As TimeSpan = StateEndTime - StateStartTime
            ' An end before the start is clamped: a start of 10:00:10 and an end of 10:00:05 give
            ' -5 seconds, so Zero is returned.
            If tmp < TimeSpan.Zero Then
                Return TimeSpan.Zero
            End If

            Return tmp
        End Get
    End Property

End Class
