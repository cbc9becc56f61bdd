''' <summary>
''' Two cache keys for conversation statistics are defined here. CacheKey adds a conversation state
''' to the time stamp, skill, language and conversation type of its base key. CacheKeyWithBounds
''' holds the same five values plus a lower and an upper integer in one seven-item tuple. In both
''' classes Equals, GetHashCode and the = and &lt;&gt; operators agree, so keys built from equal
''' values find the same dictionary entry whichever constructor made them. Equality requires an
''' exact runtime type match, so a CacheKey never equals a plain base key with the same fields.
''' </summary>
Public Class CacheKey : Inherits RealtimeConversationStatisticsKey
    ''' <summary>
    ''' This field takes part in both equality and the hash, alongside the inherited fields.
    ''' </summary>
    Public ConversationState As GeneralEnums.ConversationState

    Sub New(TimeStamp As DateTime, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language)
        ' The base constructor stores a missing skill or language as ID 0, so such a key equals
        ' one built with IDs 0 through the integer overload.
        MyBase.New(TimeStamp, conversationType, skill, language)
        Me.ConversationState = conversationState
    End Sub

    Sub New(TimeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language)
        MyBase.New(TimeStamp, conversationType, skill, language)
        Me.ConversationState = conversationState
    End Sub

    Sub New(TimeStamp As DateTime, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skillId As Integer, languageId As Integer)
        MyBase.New(TimeStamp, conversationType, skillId, languageId)
        Me.ConversationState = conversationState
    End Sub


    Public Overrides Function Equals(obj As Object) As Boolean
        ' The type must match exactly. A plain RealtimeConversationStatisticsKey, any other type
        ' and Nothing give False.
        If obj IsNot Nothing AndAlso GetType(CacheKey) Is obj.GetType Then
            Dim otherKey As CacheKey = obj
            ' Equality is decided by the = operator below, which compares all five values.
            Return Me = otherKey
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Keys with equal fields give equal sums, because the base hash covers the same four
        ' values that the = operator compares.
        Return MyBase.GetHashCode + Me.ConversationState.GetHashCode
    End Function

    Public Shared Operator =(KeyA As CacheKey, KeyB As CacheKey) As Boolean
        ' The four inherited values and the state are compared one by one; DateTime equality
        ' compares ticks only.
        Return KeyA.TimeStamp = KeyB.TimeStamp AndAlso KeyA.LanguageId = KeyB.LanguageId AndAlso KeyA.SkillId = KeyB.SkillId AndAlso KeyA.ConversationType = KeyB.ConversationType AndAlso KeyA.ConversationState = KeyB.ConversationState
    End Operator

    Public Shared Operator <>(KeyA As CacheKey, KeyB As CacheKey) As Boolean
        Return Not KeyA = KeyB
    End Operator

End Class

Public Class CacheKeyWithBounds
    ''' <summary>
    ''' The items are, in order: time stamp, skill ID, language ID, conversation type, conversation
    ''' state, lower and upper. The properties below read them by position, so reordering the items
    ''' means changing both.
    ''' </summary>
    Public Key As Tuple(Of DateTime, Integer, Integer, ConversationType, GeneralEnums.ConversationState, Integer, Integer)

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
    ReadOnly Property ConversationState As GeneralEnums.ConversationState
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

    Sub New(TimeStamp As DateTime, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer)
        ' A missing skill or language becomes ID 0.
        Me.Key = New Tuple(Of DateTime, Integer, Integer, ConversationType, GeneralEnums.ConversationState, Integer, Integer)(TimeStamp, If(skill Is Nothing, 0, skill.ID), If(language Is Nothing, 0, language.ID), conversationType, conversationState, lower, upper)
    End Sub

    Sub New(TimeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer)
        ' A missing time stamp object becomes the default DateTime, which is DateTime.MinValue.
        Me.Key = New Tuple(Of DateTime, Integer, Integer, ConversationType, GeneralEnums.ConversationState, Integer, Integer)(If(TimeStamp Is Nothing, Nothing, TimeStamp.TimeStamp), If(skill Is Nothing, 0, skill.ID), If(language Is Nothing, 0, language.ID), conversationType, conversationState, lower, upper)
    End Sub

    Sub New(TimeStamp As DateTime, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skillId As Integer, languageId As Integer, lower As Integer, upper As Integer)
        Me.Key = New Tuple(Of DateTime, Integer, Integer, ConversationType, GeneralEnums.ConversationState, Integer, Integer)(TimeStamp, skillId, languageId, conversationType, conversationState, lower, upper)
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        ' The type must match exactly, otherwise, and for Nothing, the result is False.
        If obj IsNot Nothing AndAlso GetType(CacheKeyWithBounds) Is obj.GetType Then
            Dim otherKey As CacheKeyWithBounds = obj
            Return Me = otherKey
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The tuple hash covers all seven items, the same ones the = operator compares, so equal
        ' keys hash alike.
        Return Me.Key.GetHashCode
    End Function

    Public Shared Operator =(KeyA As CacheKeyWithBounds, KeyB As CacheKeyWithBounds) As Boolean
        ' Lower and Upper must match as well, so the same conversation values with different
        ' bounds form separate keys.
        Return KeyA.TimeStamp = KeyB.TimeStamp AndAlso KeyA.LanguageId = KeyB.LanguageId AndAlso KeyA.SkillId = KeyB.SkillId AndAlso KeyA.ConversationType = KeyB.ConversationType AndAlso KeyA.ConversationState = KeyB.ConversationState AndAlso KeyA.Lower = KeyB.Lower AndAlso KeyA.Upper = KeyB.Upper
    End Operator

    Public Shared Operator <>(KeyA As CacheKeyWithBounds, KeyB As CacheKeyWithBounds) As Boolean
        Return Not KeyA = KeyB
    End Operator

End Class
