' Answers abandoned-rate and count queries filtered by any mix of time stamp, conversation state,
' conversation type, skill and language, plus integer lower and upper bounds. Every public
' AverageAbandonedRate overload forwards to getAverageAbandonedRate, and every Count overload
' forwards to getCount. Each overload fills the slots it does not take with fixed defaults:
' Nothing for time stamp, skill and language, ConversationState.Initialized for state,
' ConversationType.Undefined for type, and 0 for lower. getAverageAbandonedRate keys the shared
' AverageAbandonedRateResults cache on all seven values and computes from getResultData only on a
' miss. Count overloads without an upper bound pass Integer.MaxValue.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' This is one of only two rate overloads with no lower parameter, and it passes 0 in that
    ''' slot. For example, upper 30 with a type, skill and language queries bounds 0 and 30, with no
    ''' time stamp and state Initialized.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the previous overload with ConversationType.Undefined in the type slot. It differs
    ''' from the (skill, language, lower, upper) overload only by the missing lower, so a call with
    ''' three arguments binds here and a call with four binds there.
    ''' </summary>
    Public Function AverageAbandonedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the only rate overload that forwards a caller value into all seven slots. Every
    ''' other overload substitutes at least one default, so use this form when none of those
    ''' defaults is wanted.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only: all five filter slots take their defaults. Rates obtained through this overload
    ''' therefore differ from one another only by lower and upper.
    ''' </summary>
    Public Function AverageAbandonedRate(lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and the ones that follow up to the state-first group all take a time stamp.
    ''' Whenever the caller gives no state, the state slot falls back to
    ''' ConversationState.Initialized, not Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' ConversationState.Initialized is also the default. Calling this with Initialized therefore
    ''' forwards exactly the same seven values as the (timeStamp, lower, upper) overload.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Likewise, passing ConversationType.Undefined here forwards the same values as the
    ''' time-stamp-only overload. The type slot has no separate "not given" value, so the worker
    ''' cannot tell Undefined from an omitted type.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language have distinct parameter types, Struct_Skill and Struct_Language. That is
    ''' what lets this overload and the next one share the same parameter count.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two filters with a time stamp: skill and language stay Nothing. The result equals the full
    ''' form called with Nothing for both structures.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Three filters without a type. The type slot is Undefined, so this matches the full form
    ''' called with ConversationType.Undefined.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a state parameter always pass Initialized. A caller who needs a different
    ''' state together with type and skill must use an overload that takes conversationState.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the last time-stamped form. The overloads that follow repeat these filter
    ''' combinations with the time stamp passed as Nothing.
    ''' </summary>
    Public Function AverageAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This takes every filter except the time stamp. It forwards the same values as the full form
    ''' called with Nothing as timeStamp.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State only. Called with Initialized, it forwards the same values as the bounds-only
    ''' overload.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language only, with every other slot at its default. The structure parameter type keeps it
    ''' apart from the skill-only overload above.
    ''' </summary>
    Public Function AverageAbandonedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with no time stamp. Type stays Undefined, as in every overload
    ''' that lacks a conversationType parameter.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill, with state fixed at Initialized and no time stamp.
    ''' </summary>
    Public Function AverageAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function AverageAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the four-argument counterpart of the three-argument skill-and-language overload near
    ''' the top. Here the caller's lower is forwarded instead of 0.
    ''' </summary>
    Public Function AverageAbandonedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getAverageAbandonedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' All rate overloads use this shared worker. It builds a cache key from all seven arguments
    ''' and returns a stored rate if one exists. Otherwise it computes the rate from getResultData,
    ''' stores it under the key and returns it. Any failure is logged and yields 0.
    ''' </summary>
    Private Function getAverageAbandonedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' An exception in key building, lookup, getResultData or averaging is caught below and
        ' turned into 0. The store step runs after all of these, so a failed computation leaves no
        ' cache entry and the next equal query tries again.
        Try
            Dim result As Double
            ' Lower and upper are part of the key, not just the five filters. Different ranges
            ' over the same filters are therefore stored as separate results.
            Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit returns before getResultData is called. A repeated query therefore costs one
            ' dictionary lookup, and within this method a stored value is never recomputed for an
            ' equal key.
            If AverageAbandonedRateResults.TryGetValue(cacheKey, result) Then Return result
            ' The same key object that identifies the cached result is handed to getResultData.
            ' What is fetched and what is cached are therefore described by the same seven values.
            Dim resultData = getResultData(cacheKey)
            ' The empty check matters because LINQ Average throws InvalidOperationException on an
            ' empty sequence of doubles or integers. It also keeps the entry count in the divisor
            ' from being 0.
            If resultData.Count > 0 Then
                ' Each element's Value supplies an OutcomeHistogram, whose Abandoned figure is
                ' read over the same lower and upper. The mean of those figures is divided by the
                ' entry count times StatisticsConfiguration.EntryWidth. For example, two entries
                ' with Abandoned 4 and 6 give a mean of 5. With an EntryWidth of 60 the divisor is
                ' 2 × 60 = 120, so the rate is 5 / 120 ≈ 0.0417.
                result = resultData.Average(Function(e) e.Value.OutcomeHistogram.Abandoned(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth)
            Else
                ' No matching entries gives a rate of 0. That 0 is stored like any other result,
                ' so later equal queries return it from the cache without calling getResultData.
                result = 0
            End If
            ' The update function ignores the existing value. If another thread stored a rate for
            ' the same key between the lookup and this line, this call's result replaces it. Two
            ' concurrent first calls for one key may both compute.
            AverageAbandonedRateResults.AddOrUpdate(cacheKey, result, Function(key, value) result)
            Return result
        Catch ex As Exception
            ' The exception is logged, not rethrown. A caller sees 0 and cannot tell a failure
            ' from a genuine rate of 0.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' This line is reached only through the Catch path. Successful paths return inside the
        ' Try.
        Return 0
    End Function

    ''' <summary>
    ''' Full filter set with no range argument. Lower is 0 and upper is Integer.MaxValue
    ''' (2,147,483,647), the widest bounds the Integer parameters allow.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, every slot takes its default and the range is the widest. This forwards
    ''' exactly what Count(Integer.MaxValue) forwards.
    ''' </summary>
    Public Overloads Function Count() As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Each overload in this first Count group omits the range and uses bounds 0 and
    ''' Integer.MaxValue. The overloads differ only in which filters the caller supplies.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' As with the rate overloads, passing ConversationType.Undefined here forwards the same values
    ''' as Count(timeStamp).
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are distinct structure types, so this overload and Count(timeStamp,
    ''' skill) are resolved by argument type, not by argument count.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getCount(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language with no type. The type slot is Undefined, as in every Count
    ''' overload without a conversationType parameter.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getCount(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getCount(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Without a state parameter, the state slot is Initialized. Passing Initialized elsewhere is
    ''' therefore indistinguishable from this form.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last time-stamped overload of the unbounded group.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This takes every filter except the time stamp. It forwards what the full form forwards when
    ''' given Nothing as timeStamp.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, the same filter combinations repeat with the time stamp left as Nothing.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationType As ConversationType) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(skill As Struct_Skill) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(language As Struct_Language) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type only. Skill and language stay Nothing and the range stays 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getCount(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, skill As Struct_Skill) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, language As Struct_Language) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State with both structure filters. Type stays Undefined.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getCount(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Integer
        Return getCount(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill with state Initialized, no time stamp and the widest range.
    ''' </summary>
    Public Overloads Function Count(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationType As ConversationType, language As Struct_Language) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function Count(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload of the unbounded group. Its bounded counterpart at the end of the
    ''' class adds an upper argument.
    ''' </summary>
    Public Overloads Function Count(skill As Struct_Skill, language As Struct_Language) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The second Count group starts here. Each overload adds an upper bound while lower stays 0.
    ''' No Count overload takes a lower bound, so unlike most rate overloads every count range
    ''' starts at 0.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Upper only. An Integer argument binds here rather than to the state or type overloads
    ''' because Integer matches exactly. Count(10) therefore uses bounds 0 and 10 with every filter
    ''' at its default.
    ''' </summary>
    Public Overloads Function Count(upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus upper bound. Count(timeStamp, Integer.MaxValue) forwards the same values as
    ''' Count(timeStamp).
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with a time stamp and upper bound. Skill and language stay Nothing.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a time stamp and upper bound. Type stays Undefined.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Without a state parameter, state is Initialized here too. The range still starts at 0.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function Count(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last time-stamped overload of the bounded group.
    ''' </summary>
    Public Overloads Function Count(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This takes every filter except the time stamp, plus an upper bound. It matches the full
    ''' bounded form with Nothing as timeStamp.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here the bounded combinations repeat without a time stamp. Called with Initialized,
    ''' this forwards what Count(upper) forwards.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(conversationType As ConversationType, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound. The Struct_Skill parameter type keeps it apart from the
    ''' two-Integer-free overloads sharing its argument count.
    ''' </summary>
    Public Overloads Function Count(skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound. Skill and language stay Nothing.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with an upper bound. Type stays Undefined.
    ''' </summary>
    Public Overloads Function Count(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound, state Initialized and no time stamp.
    ''' </summary>
    Public Overloads Function Count(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function Count(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function Count(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last overload, for skill and language with an upper bound. With upper equal to
    ''' Integer.MaxValue it forwards the same values as Count(skill, language).
    ''' </summary>
    Public Overloads Function Count(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return getCount(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

End Class
