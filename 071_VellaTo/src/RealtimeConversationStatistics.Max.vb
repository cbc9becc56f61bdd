' Answers maximum and minimum queries over realtime conversation statistics, filtered by
' timestamp, conversation state, conversation type, skill and language and limited by a lower and
' an upper bound. Each public Max and Min overload takes some of these filters and fills the rest
' with fixed defaults before forwarding to getMax or getMin. The defaults are timestamp, skill and
' language as Nothing, state Initialized and type Undefined, and for Min a lower of 0 and an upper
' of Integer.MaxValue. getMax packs all seven arguments into one CacheKeyWithBounds and looks it
' up in MaxResults first. Only on a miss does it call getResultData, take the largest histogram
' count over the returned entries and store it back under that key.
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics

#Region "Max"
    ''' <summary>
    ''' returns max from lower to upper if conversation state is undefined
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Only this overload and the next pass a caller timestamp to getMax; all other Max
        ' overloads send Nothing. The state argument is always the fixed value Initialized,
        ' whatever the summary above says, so this form cannot filter by any other state.
        Return getMax(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the overload above but without a type filter, so ConversationType.Undefined is sent
    ''' in its place; skill and language come from the caller.
    ''' </summary>
    Public Function Max(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The widest overload without a timestamp. The timestamp slot becomes Nothing, so the key
    ''' built in getMax differs from one built with a real timestamp and is cached apart from it.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here down to the two-filter forms, each Max overload takes exactly one filter plus the
    ''' bounds. For example, Max(skill, 0, 10) becomes getMax(Nothing, Initialized, Undefined,
    ''' skill, Nothing, 0, 10).
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The type filter alone; state stays Initialized and skill and language stay Nothing.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The skill filter alone; the other four filters take their defaults as in the skill example
    ''' above.
    ''' </summary>
    Public Function Max(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The language filter alone; skill is passed as Nothing in its slot, so argument order into
    ''' getMax is unchanged.
    ''' </summary>
    Public Function Max(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    ''' Two-filter forms start here. The caller's state is used as given, and the two filters not
    ''' taken fall back to Undefined and Nothing.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus skill; the type slot is filled with Undefined and language with Nothing.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State plus language; skill is Nothing and type is Undefined, mirroring the state-plus-skill
    ''' form above.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Three-filter form without type; only the type slot is defaulted, to Undefined.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill are from the caller; language alone is sent as Nothing.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and language are from the caller; skill alone is sent as Nothing.
    ''' </summary>
    Public Function Max(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The forms from here on take no state argument, so Initialized is always sent for state while
    ''' type comes from the caller.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type plus language; state is Initialized and skill is Nothing.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with the default state; the only difference from the timestamp form
    ''' at the top is the Nothing timestamp.
    ''' </summary>
    Public Function Max(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language only; state and type are both defaulted, giving the same call as the
    ''' second overload but without its timestamp.
    ''' </summary>
    Public Function Max(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMax(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#Region "getMax"


    ''' <summary>
    ''' get max for a given conversation state, a given conversationTimeStamp and a given value
    ''' </summary>
    ''' <param name="conversationState"> should be initialized</param>
    Private Function getMax(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Everything, including the cache lookup, the data fetch and the store, runs inside this
        ' block, so any exception ends with the trace call below and a return of 0.
        Try
            Dim result As Integer
            ' The key carries all seven arguments, lower and upper included, so the same filters
            ' with different bounds, such as 0 to 10 against 0 to 20, are looked up and stored
            ' under separate keys.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored value is returned at once and getResultData is not called, so a
            ' cached result stays as it was stored for as long as its entry remains in MaxResults.
            If Not MaxResults.TryGetValue(key, result) Then
                ' The same key, bounds included, is handed to getResultData; its result is read
                ' below as key/value pairs of RealtimeConversationStatisticsKey and
                ' RealtimeConversationStatisticsEntry.
                Dim entries = getResultData(key)
                ' Enumerable.Max throws on an empty sequence, so the empty case is split off here
                ' and yields 0 instead of reaching the catch block.
                If entries.Count > 0 Then
                    ' Each entry adds one number, the value its OutcomeHistogram.Count gives for
                    ' these lower and upper bounds, and the largest one wins. For example, three
                    ' entries whose counts are 3, 7 and 5 give a result of 7, and that 7 is what
                    ' gets cached.
                    result = entries.Max(Function(p As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) p.Value.OutcomeHistogram.Count(lower, upper))
                Else
                    result = 0
                End If
                ' Add and update both store result. If two threads miss on the same key at once,
                ' the one that writes last wins, and its value may replace a result the other
                ' thread has just stored.
                MaxResults.AddOrUpdate(key, result, Function(k As CacheKeyWithBounds, v As Integer) result)
            End If
            ' A hit returns the cached value and a miss returns the value just computed and
            ' stored; both leave by this line.
            Return result
        Catch ex As Exception
            ' Failures are logged through the general trace rather than rethrown, so callers never
            ' see the exception.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, so callers get the same 0 as for a key with no entries
        ' and cannot tell the two cases apart by the result.
        Return 0
    End Function
#End Region
#End Region

#Region "Min"
    ''' <summary>
    ''' The widest Min form without bounds. Every Min overload that takes no lower passes 0, and
    ''' every one that takes no upper passes Integer.MaxValue, so bounds left out cover the whole
    ''' non-negative Integer range.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The parameterless form fills every slot with its default: timestamp, skill and language
    ''' Nothing, state Initialized, type Undefined, bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function Min() As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here down to the state/type/skill/language form further below, each Min overload takes
    ''' a timestamp first and then zero or more filters, defaulting the rest as described above.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp plus state; type falls back to Undefined and skill and language to Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp plus type; the state slot stays Initialized rather than coming from the caller.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp plus skill; state Initialized, type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp plus language; skill is sent as Nothing so the language lands in the fifth
    ''' argument of getMin.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two-filter timestamp forms start here; when state is taken it is used as given, and when it
    ''' is not taken Initialized is sent.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getMin(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state and skill; type is Undefined and language is Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state and language; type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and language; only type is defaulted, to Undefined.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and skill; only language is defaulted, to Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and language; only skill is defaulted, to Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp forms without state start here, so Initialized is sent for state in each of them.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, type and language; state Initialized and skill Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, type, skill and language; the state slot alone holds the default.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, skill and language; state and type both take their defaults.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No-timestamp forms start here; the timestamp slot is always Nothing, while state, type,
    ''' skill and language all come from the caller in this first one.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State alone; with upper at Integer.MaxValue the bounds span 0 to the largest Integer.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type alone; state Initialized, skill and language Nothing.
    ''' </summary>
    Public Function Min(conversationType As ConversationType) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill alone; every other filter takes its default.
    ''' </summary>
    Public Function Min(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language alone; every other filter takes its default.
    ''' </summary>
    Public Function Min(language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two-filter no-timestamp forms start here, beginning with state plus type; skill and language
    ''' are Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Integer
        Return getMin(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State plus skill; type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State plus language; type Undefined, skill Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language; type Undefined.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and skill; language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, type and language; skill Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Forms from here to the end of this group take neither timestamp nor state, so Nothing and
    ''' Initialized fill those slots.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type plus language; skill is sent as Nothing.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language with default state and no timestamp.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill plus language; type is Undefined and state Initialized, ending the forms that use the
    ''' default bounds.
    ''' </summary>
    Public Function Min(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' get min with upper
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        ' Upper-only forms start here: the caller sets upper while lower is fixed at 0. This first
        ' one takes every filter, like the widest bound-free form but with a chosen upper.
        Return getMin(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A single Integer argument binds to upper, not lower. For example, Min(10) calls
    ''' getMin(Nothing, Initialized, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function Min(upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp plus upper, all other filters defaulted; this follows the same pattern as the
    ''' timestamp block above, with lower 0.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and upper; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type and upper; state Initialized.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill and upper; state Initialized, type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, language and upper; skill is Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and upper; skill and language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and upper; type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, language and upper; type Undefined, skill Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill, language and upper; only type is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type, skill and upper; only language is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type, language and upper; only skill is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp forms without state, each sending Initialized; here type and skill are given and
    ''' language is Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, language and upper; skill is Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, skill, language and upper; the state slot alone is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill, language and upper; state and type defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' No-timestamp upper-only forms start here; the timestamp slot is Nothing and lower is 0.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and upper; for example Min(state, 50) searches bounds 0 to 50 with type Undefined.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type and upper; state Initialized.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and upper; the other filters take their defaults.
    ''' </summary>
    Public Function Min(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language and upper; the other filters take their defaults.
    ''' </summary>
    Public Function Min(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and upper; skill and language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and upper; type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, language and upper; type Undefined, skill Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill, language and upper; type Undefined.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type, skill and upper; language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State, type, language and upper; skill Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill and upper with the default state and no timestamp.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type, language and upper; skill Nothing.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill, language and upper; state Initialized.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill, language and upper; ends the forms where lower is fixed at 0.
    ''' </summary>
    Public Function Min(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Forms taking both bounds start here; lower and upper reach getMin exactly as given, and this
    ''' first one passes every argument through unchanged.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Two Integers bind to lower and upper. For example, Min(3, 10) sends lower 3 and upper 10,
    ''' whereas Min(10) alone sends lower 0 and upper 10.
    ''' </summary>
    Public Function Min(lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp with explicit bounds; every filter is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and bounds; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type and bounds; state Initialized.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill and bounds; state Initialized, type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, language and bounds; skill Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type and bounds; skill and language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and bounds; type Undefined, language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, language and bounds; type Undefined, skill Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill, language and bounds; only type is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type, skill and bounds; only language is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, type, language and bounds; only skill is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, skill and bounds; state Initialized, language Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, language and bounds; state Initialized, skill Nothing.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, type, skill, language and bounds; the state slot alone is defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill, language and bounds; state and type defaulted.
    ''' </summary>
    Public Function Min(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' No-timestamp forms with explicit bounds start here; this one takes every filter but the
    ''' timestamp.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and bounds; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type and bounds; state Initialized.
    ''' </summary>
    Public Function Min(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and bounds; the other filters take their defaults.
    ''' </summary>
    Public Function Min(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language and bounds; skill is Nothing.
    ''' </summary>
    Public Function Min(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and bounds; skill and language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill and bounds; type Undefined and language Nothing.
    ''' </summary>
    Public Function Min(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMin(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
#End Region

End Class
