Partial Public Class CacheKey

    ''' <summary>
    ''' True when the statistics key lies in the selection of the cache key. A part the cache key
    ''' leaves open (no time stamp, skill or language id 0, ConversationType.Undefined) matches
    ''' every value. The state is not part of a statistics key; the getters apply it.
    ''' </summary>
    Public Overloads Shared Function MatchesFilter(key As CacheKey, dataKey As RealtimeConversationStatisticsKey) As Boolean
        Return Matches(key.TimeStamp, key.SkillId, key.LanguageId, key.ConversationType, dataKey)
    End Function

    ''' <summary>
    ''' Like MatchesFilter. The bounds select histogram bins, so the getters apply them to each
    ''' entry through its histograms.
    ''' </summary>
    Public Shared Function MatchesFilterAndIsInBounds(key As CacheKeyWithBounds, dataKey As RealtimeConversationStatisticsKey) As Boolean
        Return Matches(key.TimeStamp, key.SkillId, key.LanguageId, key.ConversationType, dataKey)
    End Function

    Private Shared Function Matches(timeStamp As DateTime, skillId As Integer, languageId As Integer, conversationType As ConversationType, dataKey As RealtimeConversationStatisticsKey) As Boolean
        Return (timeStamp = Nothing OrElse timeStamp = dataKey.TimeStamp) AndAlso
               (skillId = 0 OrElse skillId = dataKey.SkillId) AndAlso
               (languageId = 0 OrElse languageId = dataKey.LanguageId) AndAlso
               (conversationType = ConversationType.Undefined OrElse conversationType = dataKey.ConversationType)
    End Function

End Class
