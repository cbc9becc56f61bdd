' Answers count and average queries over conversation outcome data, filtered by any mix of
' timestamp, conversation state, conversation type, skill and language, and limited by a lower and
' an upper bound. Each public Count overload forwards to getCount and each Average overload
' forwards to getAverage. Where the caller gives no timestamp, skill or language, the overload
' passes Nothing; where it gives no state it passes ConversationState.Initialized, and where it
' gives no type it passes ConversationType.Undefined. getCount returns a count already stored in
' Results for the same CacheKeyWithBounds, or else sums the OutcomeHistogram counts of the items
' getResultData returns for that key and stores the sum. Average overloads without bounds pass 0
' to Integer.MaxValue, and those taking only upper fix lower at 0.
Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Full form: no filter is defaulted, so the cache key is built from exactly these seven
    ''' values. Passing ConversationState.Initialized or ConversationType.Undefined here yields the
    ''' same key as the shorter overloads that omit those filters, so such calls share one cached
    ''' count.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' All five filters take their defaults and only the bounds vary the key. For example, Count(0,
    ''' 10) looks up the key made of Nothing, Initialized, Undefined, Nothing, Nothing, 0 and 10.
    ''' </summary>
    Public Overloads Function Count(lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Filters by timestamp only. The call shares a cache entry with the full form given the same
    ''' timestamp together with Initialized, Undefined, Nothing, Nothing and the same bounds.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Count(ts, ConversationState.Initialized, 0, 5) builds the same key as Count(ts, 0, 5), so
    ''' whichever runs first computes the count and the other reads it from the cache.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' A type of ConversationType.Undefined makes this call identical in effect to the
    ''' timestamp-only overload with the same bounds.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language have different parameter types, so the argument's type alone picks this
    ''' overload or the language one below. The skill fills the fourth key slot and the language
    ''' slot stays Nothing.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Mirror of the skill overload above: the language fills the fifth key slot and the skill slot
    ''' stays Nothing.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Two explicit filters besides the timestamp; skill and language are left as Nothing in the
    ''' key.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The type slot is fixed at Undefined, so passing that value for the type in the three-filter
    ''' overload below gives the same key.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Three filters with the type left at Undefined. Compare the overload below, which keeps the
    ''' type and leaves language as Nothing instead.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type and skill are both given here, so only the language slot of the key takes its default.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The state slot is fixed at Initialized, so this equals calling the full form with that state
    ''' and a Nothing language.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(timestamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except state is given; only the state slot falls back to Initialized.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language together with state and type defaulted; the key differs from the
    ''' skill-only and language-only overloads by the slot each of those leaves as Nothing.
    ''' </summary>
    Public Overloads Function Count(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Begins the overloads without a timestamp: each passes Nothing in the timestamp slot. For
    ''' example, Count(state, type, skill, language, 0, 10) produces the same key as the full form
    ''' with a Nothing timestamp and the same other values.
    ''' </summary>
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Count(ConversationState.Initialized, 0, 10) builds the same key as Count(0, 10), because
    ''' Initialized is also what the no-filter overload passes.
    ''' </summary>
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Passing ConversationType.Undefined reduces this to the key of Count(lower, upper).
    ''' </summary>
    Public Overloads Function Count(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill is the only filter given; with no timestamp either, the key differs from Count(lower,
    ''' upper) only in the skill slot.
    ''' </summary>
    Public Overloads Function Count(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the skill-only overload above, with the language in the fifth slot instead.
    ''' </summary>
    Public Overloads Function Count(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Two filters without a timestamp; the key equals that of the timestamp, state and type
    ''' overload called with a Nothing timestamp.
    ''' </summary>
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type fixed at Undefined and timestamp Nothing; the remaining three slots come from the
    ''' caller.
    ''' </summary>
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Only the language slot and the timestamp slot take their defaults here.
    ''' </summary>
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State falls back to Initialized and timestamp to Nothing, so the key matches the
    ''' state-and-type-and-skill overload called with Initialized.
    ''' </summary>
    Public Overloads Function Count(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function Count(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Three filters without a timestamp, with the state defaulted to Initialized.
    ''' </summary>
    Public Overloads Function Count(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language only; timestamp, state and type all take their defaults.
    ''' </summary>
    Public Overloads Function Count(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getCount(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every Count overload. It answers from the Results cache when the key is
    ''' present and otherwise computes the count from getResultData and stores it. It does not pass
    ''' exceptions to the caller: any exception is logged and 0 is returned.
    ''' </summary>
    Private Function getCount(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The Try covers key construction, lookup, data retrieval, summing and storing, so a
        ' failure in any of these ends in the Catch below.
        Try
            Dim retVal As Integer
            ' The key holds all seven arguments, both bounds included. The same filters with
            ' different bounds are therefore separate entries: Count(ts, 0, 10) and Count(ts, 0,
            ' 20) are each computed and cached on their own. This same key object is what
            ' getResultData receives.
            Dim cacheKey As CacheKeyWithBounds = New CacheKeyWithBounds(timestamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue fills retVal and getResultData is not called at all, so the
            ' stored count is returned as it was stored, without being recomputed.
            If Not Results.TryGetValue(cacheKey, retVal) Then
                ' Create or update cache entry.
                Dim list = getResultData(cacheKey)

                ' An empty list gives 0, and that 0 is still stored below, so later calls with the
                ' same key return 0 straight from the cache. If getResultData returns Nothing,
                ' reading Count throws and the Catch returns 0 instead.
                If list.Count > 0 Then
                    ' Each item's Value carries an OutcomeHistogram, and the method adds up what
                    ' each histogram's Count(lower, upper) reports. For example, three items whose
                    ' histograms report 2, 0 and 5 for these bounds give 7.
                    retVal = list.Sum(Function(iResults) iResults.Value.OutcomeHistogram.Count(lower, upper))
                Else
                    ' The empty case gets an explicit zero, which is then stored exactly like a
                    ' non-zero count.
                    retVal = 0
                End If
                ' Both the value for a new key and the update function yield retVal. The stored
                ' entry is therefore this call's result whether the key was absent or had been
                ' added by another call since the lookup above.
                Results.AddOrUpdate(cacheKey, retVal, Function(k, v) retVal)
            End If

            ' Reached both on a cache hit and after a fresh computation, so the caller cannot tell
            ' which happened.
            Return retVal
        Catch ex As Exception
            ' Logs and swallows the exception; control falls through to the final Return.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Nothing converts to 0 for an Integer, so a failure looks the same to the caller as an
        ' empty count. An exception raised before the store leaves no cache entry, so the next
        ' call with the same key tries again.
        Return Nothing
    End Function

    ''' <summary>
    ''' Full-filter average with no bounds given: getAverage receives lower 0 and upper
    ''' Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Average() passes exactly the same arguments as Average(0, Integer.MaxValue) and as
    ''' Average(Integer.MaxValue): every filter at its default and the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Average() As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Average(ts) passes the same arguments as Average(ts, Integer.MaxValue) and Average(ts, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Passing ConversationState.Initialized makes this identical to Average(ts).
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Passing ConversationType.Undefined makes this identical to Average(ts).
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' As with Count, the skill and language overloads differ only by parameter type, and the
    ''' argument's type selects between them.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state and type; skill and language are passed as Nothing along with the unbounded
    ''' range.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getAverage(timestamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Three filters with the type fixed at Undefined and the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(timestamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The state falls back to Initialized, so this matches the timestamp, state, type and skill
    ''' overload called with Initialized.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language with timestamp given; state and type take their defaults.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Begins the timestamp-less unbounded overloads: each passes Nothing for the timestamp
    ''' together with the range 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Average(ConversationState.Initialized) passes the same arguments as Average().
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Average(ConversationType.Undefined) passes the same arguments as Average().
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two filters without a timestamp or bounds; skill and language stay Nothing.
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getAverage(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language with the type at Undefined and no timestamp.
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill only; the state falls back to Initialized.
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Average(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Last of the unbounded overloads: skill and language only, everything else defaulted.
    ''' </summary>
    Public Overloads Function Average(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Upper-bound-only full form: lower is fixed at 0, so Average(ts, state, type, skill,
    ''' language, 30) covers 0 to 30. A negative upper is passed through unchanged.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A single Integer argument is taken as the upper bound. Average(30) passes 0 to 30, whereas
    ''' Average() passes 0 to Integer.MaxValue and Average(5, 30) passes 5 to 30.
    ''' </summary>
    Public Overloads Function Average(upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Average(ts, 30) passes the same arguments as Average(ts, 0, 30).
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp and state with only an upper bound; lower stays 0.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp and type with the range 0 to upper.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Same filters as the unbounded timestamp, state and type overload, but the range ends at
    ''' upper instead of Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Three filters plus upper, with the type at Undefined.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' The state falls back to Initialized, and the range runs from 0 to upper.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language with timestamp and an upper bound only.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Begins the timestamp-less upper-only overloads: each passes Nothing for the timestamp and 0
    ''' as lower.
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Average(ConversationState.Initialized, 30) passes the same arguments as Average(30).
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Average(ConversationType.Undefined, 30) passes the same arguments as Average(30).
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Two filters and an upper bound without a timestamp.
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language with the type at Undefined, no timestamp and lower 0.
    ''' </summary>
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and skill with state at Initialized and the range 0 to upper.
    ''' </summary>
    Public Overloads Function Average(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function Average(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function Average(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Last upper-only overload: skill and language, everything else defaulted.
    ''' </summary>
    Public Overloads Function Average(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Fully explicit form. Together with the lower-and-upper overloads that follow, it is the only
    ''' way to pass a lower bound other than 0 to getAverage.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two Integer arguments are read as lower then upper. Average(5, 30) passes 5 to 30 with every
    ''' filter defaulted.
    ''' </summary>
    Public Overloads Function Average(lower As Integer, upper As Integer) As Double
        Return getAverage(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Average(ts, 0, Integer.MaxValue) passes exactly what Average(ts) passes.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp and state with both bounds given by the caller.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp and type with both bounds; the state falls back to Initialized.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill in the fourth slot with explicit bounds; the language stays Nothing.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language in the fifth slot with explicit bounds; the skill stays Nothing.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and type with explicit bounds; skill and language are passed as Nothing.
    ''' </summary>
    Public Overloads Function Average(timestamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverage(timestamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

End Class
