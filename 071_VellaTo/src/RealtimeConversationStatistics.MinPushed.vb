' Computes the smallest histogram Pushed value among statistics entries that match a filter made
' of time stamp, conversation state, conversation type, skill and language, and also exposes a
' family of PushedRate entry points. Each public MinPushed overload fills the filters it does not
' take with fixed defaults and forwards to getMinPushed. Those defaults are Nothing for time
' stamp, skill and language, ConversationState.Initialized, ConversationType.Undefined, and a
' lower bound of 0 when only an upper bound is given. getMinPushed builds a CacheKeyWithBounds
' from all seven arguments and looks it up in MinPushedResults. On a miss it fetches the matching
' entries through getResultData, takes the minimum and stores it, so the stored value answers
' later calls with the same key. The PushedRate overloads apply the same filter defaults and
' forward to getPushedRate, always with lower 0 and with upper set either to the caller's value or
' to Integer.MaxValue.
Imports System.Collections.Concurrent
Imports System.Runtime.CompilerServices
Imports DevExpress.Utils
Imports wellevex.CoreLib.CacheTypes
Imports wellevex.DataFlow.AsyncDataFlow
Imports VellaTo.DefaultCircuits
Imports VellaTo.CallManagerTypes
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.MultiChannelSVRequest
Imports VellaTo.NATSAdapterList
Imports VellaTo.PCapture
Imports VellaTo.ChatTypes
Imports VellaTo.Calltypes
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

    '-----------------------------------------------------------------------------------------------
    '-- Summary of variables and constants:
    '| MinPushedResults(*) result cache

    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        ' Overloads from here to the (skill, language, upper) form take only an upper bound, pass
        ' 0 as lower and Nothing as the time stamp. For example, MinPushed(s, k, 10) with a state
        ' s and a skill k becomes getMinPushed(Nothing, s, ConversationType.Undefined, k, Nothing,
        ' 0, 10).
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Passing both skill and language narrows the filter on both at once; each of the
    ''' single-filter forms next to it passes Nothing for the filter it does not take.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' When a conversation type is given it replaces the ConversationType.Undefined default that
    ''' the forms above pass.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' From here to the end of the upper-only group there is no state argument, and
    ''' ConversationState.Initialized is passed in its place. MinPushed(t, k, 10) therefore builds
    ''' its cache key from exactly the same arguments as MinPushed(ConversationState.Initialized, t,
    ''' k, 0, 10).
    ''' </summary>
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' With no state or type argument, both fall back to their defaults, leaving skill and language
    ''' as the only filters.
    ''' </summary>
    Public Function MinPushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full form, where every argument goes straight through. It is the only MinPushed overload
    ''' that carries a time stamp, state, type, skill and language together with explicit bounds.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Bounds-only form with every filter at its default. MinPushed(2, 5) and MinPushed(2, 6) build
    ''' keys with different upper values, so each is computed and stored on its own.
    ''' </summary>
    Public Function MinPushed(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads from here to the (timeStamp, skill, language, lower, upper) form take a time stamp
    ''' and both bounds. Each omitted filter gets the same default as in the upper-only group.
    ''' </summary>
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads from here to the end of the MinPushed group take both bounds but no time stamp, so
    ''' each passes Nothing for it. This first one passes every other argument through unchanged.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter forms with explicit bounds follow, and then the two- and three-filter
    ''' combinations. Each omitted filter is again Nothing, ConversationState.Initialized or
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    Public Function MinPushed(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinPushed(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Shared worker behind every MinPushed overload. It returns the stored result for a known key,
    ''' or else computes the minimum Pushed value over the entries getResultData yields for that
    ''' key. It returns 0 when nothing matches and also when anything throws.
    ''' </summary>
    Private Function getMinPushed(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try
            ' This is assigned only on a cache miss. A hit never touches getResultData.
            Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))


            ' The key holds all seven arguments, including both bounds, so identical filters with
            ' a different upper or lower form a different key. getResultData below receives this
            ' same object, so the selection and the cache index come from one set of values.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            Dim minPushedValue As Integer
            ' On a hit, TryGetValue fills minPushedValue and the whole block is skipped. This
            ' method never recomputes a key that is already present in MinPushedResults.
            If MinPushedResults.TryGetValue(cacheKey, minPushedValue) = False Then
                resultData = getResultData(cacheKey)
                ' Count on an IEnumerable walks the sequence, and Min below walks it again. The
                ' sequence from getResultData is therefore enumerated twice on each miss. The
                ' empty case is split off because Enumerable.Min over Integer throws
                ' InvalidOperationException on an empty sequence.
                If resultData.Count > 0 Then
                    ' Each entry's OutcomeHistogram is asked for its Pushed value with the
                    ' caller's lower and upper, and the smallest result is kept. For example,
                    ' three matching entries yielding 4, 9 and 6 give 4, which is then stored
                    ' under this key.
                    minPushedValue = resultData.Min(Function(item As KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) As Integer
                                                        Return item.Value.OutcomeHistogram.Pushed(lower, upper)
                                                    End Function)
                Else
                    ' No matching entries gives 0. That 0 is stored like any other result, so
                    ' repeating the same call returns 0 from the cache.
                    minPushedValue = 0
                End If
                ' If the key is absent it is added with this value. If another caller stored the
                ' same key after the TryGetValue above, the update delegate ignores that stored
                ' value and writes this call's result over it. This line is reached only after a
                ' successful computation, so an exception in getResultData, Count, Min or the
                ' histogram call stores nothing and the next identical call tries again.
                MinPushedResults.AddOrUpdate(cacheKey, minPushedValue, Function(key As CacheKeyWithBounds, value As Integer) minPushedValue)
            End If
            ' This is either the value found by TryGetValue or the one just computed and stored.
            Return minPushedValue
        Catch ex As Exception
            ' Every exception from the lookup, the data fetch, the enumeration or the histogram
            ' call is written to the trace and not rethrown.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only through the Catch. A caller gets 0 both here and for an empty match, so the
        ' return value alone cannot tell an error from no data.
        Return 0
    End Function

    ''' <summary>
    ''' PushedRate overloads from here to the (skill, language) form take no bounds and always pass
    ''' lower 0 and upper Integer.MaxValue. Each omitted filter defaults exactly as in MinPushed.
    ''' This first form passes all five filters through.
    ''' </summary>
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No-argument form, with every filter at its default and the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function PushedRate() As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Forms from here to the (timeStamp, skill, language) overload all carry a time stamp. Each
    ''' adds state, type, skill or language in the same combinations as the MinPushed group.
    ''' </summary>
    Public Function PushedRate(ByVal timeStamp As TimeStamp) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The only no-time-stamp PushedRate form without bounds that takes all four remaining filters.
    ''' The shorter forms below it also pass Nothing for the time stamp.
    ''' </summary>
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms, followed by the pairs and triples. A missing state becomes
    ''' ConversationState.Initialized and a missing type becomes ConversationType.Undefined.
    ''' </summary>
    Public Function PushedRate(ByVal conversationState As ConversationState) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationType As ConversationType) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal skill As Struct_Skill) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' PushedRate(s, t, k) passes exactly the same arguments as the upper-bound form PushedRate(s,
    ''' t, k, Integer.MaxValue) at the end of the class.
    ''' </summary>
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function PushedRate(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here to the end take an upper bound but never a lower one, so lower is always
    ''' 0. This first one passes every filter through together with the caller's upper.
    ''' </summary>
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper-only form. PushedRate(Integer.MaxValue) hands getPushedRate the same seven arguments
    ''' as PushedRate() with no arguments.
    ''' </summary>
    Public Function PushedRate(ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Forms from here to the (timeStamp, skill, language, upper) overload carry a time stamp and
    ''' an upper bound. Each mirrors one of the time stamp forms above that uses Integer.MaxValue.
    ''' </summary>
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Forms from here to the end have no time stamp and take an upper bound. This first one passes
    ''' all four other filters through.
    ''' </summary>
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Two- and three-filter combinations follow, with each omitted filter at its default and lower
    ''' fixed at 0.
    ''' </summary>
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' With upper set to Integer.MaxValue this matches the (state, type, skill) form without
    ''' bounds. Any smaller upper passes a narrower range to getPushedRate.
    ''' </summary>
    Public Function PushedRate(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return getPushedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

End Class
