' Computes a pushed rate for conversation data that can be narrowed by time stamp, conversation
' state, conversation type, skill, language and a lower and upper bound, and offers the same
' filter combinations for a maximum pushed rate. Each public PushedRate overload fills in the
' arguments it leaves out with fixed defaults and calls getPushedRate. getPushedRate builds a
' CacheKeyWithBounds from all seven values and looks it up in the shared PushedRateResults cache.
' Only on a miss does it fetch entries through getResultData, sum their Pushed histogram counts,
' divide by entry count times entry width and store the result. The MaxPushedRate overloads
' default their arguments the same way and hand off to getMaxPushedRate with a lower bound of 0.
Imports System.Collections.Concurrent

Partial Public Class RealtimeConversationStatistics


#Region "Consider Bounds"

#Region "PushedRate"

    ''' <summary>
    ''' No lower bound is given here, so Nothing is passed, which for an Integer parameter is 0. The
    ''' histogram range is therefore 0 to upper, and the key values match a call to the
    ''' seven-argument overload with lower 0 and the same other arguments.
    ''' </summary>
    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, conversationType, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Overloads that leave out the state pass ConversationState.Initialized, and those that leave
    ''' out the type pass ConversationType.Undefined. Which conversations these values select is
    ''' decided by getResultData, not here.
    ''' </summary>
    Public Function PushedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        ' The time stamp and language are passed as Nothing and the lower bound is Nothing, which
        ' is 0. Together with the skill and upper they become the cache key, so each distinct
        ' skill and upper pair gets its own cached rate.
        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, Nothing, upper)

    End Function

    ''' <summary>
    ''' This mirrors the skill form above with a language filter instead. Any filter not named in
    ''' the signature becomes its default, so two overloads that end up with the same defaults build
    ''' the same key values.
    ''' </summary>
    Public Function PushedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Both skill and language are applied here, with no time stamp and a lower bound of 0. The
    ''' state stays at Initialized because this signature has no state parameter.
    ''' </summary>
    Public Function PushedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' The type is forced to ConversationType.Undefined here because it is not a parameter. The
    ''' lower bound is 0 and upper comes from the caller.
    ''' </summary>
    Public Function PushedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' This is the one overload that passes every argument straight through without substituting a
    ''' default. Callers that need a lower bound together with every filter must use it.
    ''' </summary>
    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Only the histogram bounds are chosen here. Every filter takes its default: time stamp, skill
    ''' and language Nothing, state Initialized and type Undefined.
    ''' </summary>
    Public Function PushedRate(lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' The time stamp is kept and every other filter is defaulted. A different time stamp produces
    ''' a different cache key, so each time stamp is computed and cached separately.
    ''' </summary>
    Public Function PushedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' This overload is the first in a run that combines a time stamp with one or two other
    ''' filters. The filters they omit are defaulted exactly as in the overloads above.
    ''' </summary>
    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State and type are both taken from the caller here. Skill and language are Nothing, so only
    ''' those two filters and the time stamp narrow the data that getResultData returns.
    ''' </summary>
    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' This overload leaves out only the type, which becomes ConversationType.Undefined. Skill,
    ''' language, time stamp, state and both bounds pass through unchanged.
    ''' </summary>
    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' When the type, skill and language are given, the state has no parameter of its own and falls
    ''' back to ConversationState.Initialized.
    ''' </summary>
    Public Function PushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    Public Function PushedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This overload leaves out only the time stamp, which goes in as Nothing. It is the time-free
    ''' counterpart of the full overload and keeps both bounds.
    ''' </summary>
    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This begins the overloads without a time stamp that take explicit lower and upper bounds.
    ''' Each passes Nothing for the time stamp and defaults whatever else it omits.
    ''' </summary>
    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    Public Function PushedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function PushedRate(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' State and type come from the caller here, while skill and language are passed as Nothing.
    ''' </summary>
    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This overload leaves out the language and the time stamp. With state, type and skill given,
    ''' it is the most specific overload that has no language.
    ''' </summary>
    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function PushedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    Public Function PushedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    Public Function PushedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This is the last PushedRate overload. It filters only by skill and language, with state
    ''' Initialized, type Undefined, no time stamp and caller-chosen bounds.
    ''' </summary>
    Public Function PushedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Return getPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns the cached rate for this exact combination of filters and bounds, computing and
    ''' caching it on the first request. The rate is the sum of Pushed(lower, upper) over every
    ''' entry from getResultData, divided by the entry count times
    ''' StatisticsConfiguration.EntryWidth. An empty result or any exception gives 0, so a caller
    ''' cannot tell "no data" from "failed" by the return value.
    ''' </summary>
    Private Function getPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        Try

            Dim _result As Double

            ' The bounds are part of the key, so the same filters with a different range are
            ' computed and cached on their own. The bounds are also needed later, when
            ' getResultData receives this key.
            Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' On a hit, TryGetValue writes the stored value into _result, and the method returns
            ' it without recomputing. A value stays fixed for every later call with a key the
            ' cache treats as equal.
            If Not Me.PushedRateResults.TryGetValue(cacheKey, _result) Then

                ' The whole key is handed over, so the time stamp, state, type, skill, language
                ' and bounds can all take part in selecting the entries.
                Dim resultData = getResultData(cacheKey)

                ' This check keeps the count in the divisor from being zero. With no matching
                ' entries the rate is defined as 0 instead of computing 0 divided by 0.
                If resultData.Count > 0 Then
                    ' Each entry's histogram is asked for its Pushed count within the bounds, and
                    ' the counts are summed. For example, three entries with Pushed counts 2, 4
                    ' and 0 and an EntryWidth of 10 give 6 / (3 * 10) = 0.2. VB's / operator
                    ' always divides as floating point, so whole-number counts are not truncated.
                    _result = resultData.Sum(Function(x) x.Value.OutcomeHistogram.Pushed(lower, upper)) / (resultData.Count * Me.StatisticsConfiguration.EntryWidth)
                Else
                    ' Zero entries means a rate of 0, and that 0 is cached like any other result.
                    _result = 0
                End If

                ' The update delegate ignores the old value and returns this thread's result. If
                ' two callers miss at the same time and both compute, the later write wins, and
                ' either value comes from the same key.
                Me.PushedRateResults.AddOrUpdate(cacheKey, _result, Function(key As CacheKeyWithBounds, oldValue As Double) _result)

            End If

            ' This path serves both cache hits and freshly computed values.
            Return _result

        Catch ex As Exception

            ' Any exception from building the key, fetching data, summing or caching is logged and
            ' not rethrown. Execution then falls through to the final Return 0.
            GeneralTrace.Trace.Error(ex)

        End Try

        ' This is reached only after a caught exception, since the Try block returns on every
        ' other path. Nothing is cached for a failed computation, so the next call with the same
        ' key tries again.
        Return 0

    End Function


#End Region

#Region "MaxPushedRate"

    ''' <summary>
    ''' Every MaxPushedRate overload passes Nothing for the lower bound, which is 0 for an Integer.
    ''' Without an upper argument it passes Integer.MaxValue, so the range covers every non-negative
    ''' value an Integer can hold.
    ''' </summary>
    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The argument-free form gives getMaxPushedRate only defaults: no time stamp, state
    ''' Initialized, type Undefined, no skill or language, bounds 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxPushedRate() As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Only the time stamp narrows the data here. Everything else, including the 0 to
    ''' Integer.MaxValue range, is defaulted.
    ''' </summary>
    Public Function MaxPushedRate(timeStamp As TimeStamp) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This overload is the first in a run that pairs a time stamp with two or three filters. The
    ''' range stays fixed at 0 to Integer.MaxValue because these signatures take no bounds.
    ''' </summary>
    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This overload omits only the time stamp among the filters and uses the full 0 to
    ''' Integer.MaxValue range.
    ''' </summary>
    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This begins the overloads without a time stamp or bounds. Each passes Nothing for the time
    ''' stamp and the lower bound, and Integer.MaxValue for the upper bound.
    ''' </summary>
    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationType As ConversationType) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, Nothing, Integer.MaxValue)

    End Function

    Public Function MaxPushedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' This is the last overload without a bound. It filters by skill and language with the state
    ''' at Initialized and the type at Undefined.
    ''' </summary>
    Public Function MaxPushedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' From here on the caller sets the upper bound while the lower stays at 0. These overloads
    ''' mirror the PushedRate forms that take only upper.
    ''' </summary>
    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' Only the upper bound is chosen here, and every filter is defaulted. Passing Integer.MaxValue
    ''' gives the same arguments as the parameterless MaxPushedRate.
    ''' </summary>
    Public Function MaxPushedRate(upper As Integer) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' State and type come from the caller together with the time stamp. Skill and language are
    ''' Nothing and the lower bound is 0.
    ''' </summary>
    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, conversationState, conversationType, Nothing, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' This overload has every filter except the time stamp, plus a caller-chosen upper bound.
    ''' </summary>
    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' This begins the overloads without a time stamp that take an upper bound. Filters that are
    ''' not parameters take the same defaults as everywhere else.
    ''' </summary>
    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(conversationType As ConversationType, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, Nothing, upper)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, Nothing, upper)

    End Function

    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, Nothing, upper)

    End Function

    ''' <summary>
    ''' This is the last MaxPushedRate overload. It passes state, type and skill, with no time
    ''' stamp, no language and a range from 0 to the given upper.
    ''' </summary>
    Public Function MaxPushedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

        Return getMaxPushedRate(Nothing, conversationState, conversationType, skill, Nothing, Nothing, upper)

    End Function

#End Region

#End Region

End Class
