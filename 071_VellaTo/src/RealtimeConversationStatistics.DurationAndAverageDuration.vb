' Answers duration questions about conversations, filtered by timestamp, conversation state,
' conversation type, skill and language. Each public Duration, AverageDuration and MaxDuration
' overload fills in the filters it omits and passes all five to one private worker for its family,
' and getAverageRate follows the same pattern with two extra bounds. Each worker builds a cache
' key from its arguments and returns a stored result on a hit. On a miss it fetches per-entry data
' through getResultData with that key, combines a histogram value from each entry, stores the
' result and returns it. The result caches are shared by all calls, and any exception is logged
' and answered with zero.
Imports wellevex.DataFlow
Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Private declaration"
#End Region

#Region "private function"

    ''' <summary>
    ''' Gets the average rate of conversations which are in the given conversation state within the two given bounds
    ''' </summary>
    ''' <param name="conversationState">The conversation state</param>
    ''' <param name="lower">The relative lower bound</param>
    ''' <param name="upper">The relative upper bound</param>
    Private Function getAverageRate(timeStamp As TimeStamp,
                                            conversationState As GeneralEnums.ConversationState,
                                            conversationType As ConversationType,
                                            skill As GeneralDefinitions.Struct_Skill,
                                            language As GeneralDefinitions.Struct_Language,
                                            lower As Integer,
                                            upper As Integer) As Double
        ' The whole lookup sits inside Try, so a failure in building the key, fetching the data or
        ' reading the histograms is logged and turned into 0 instead of reaching the caller; such
        ' a failure stores nothing, so the next call with the same arguments computes again.
        Try
            Dim result As Double
            ' The key holds the two bounds as well as the five filters, so the same filters asked
            ' with different ranges get separate cache slots; lower and upper go to
            ' OutcomeHistogram.Count unchanged, and that method decides how they are read.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit the stored rate is returned without touching the data; only a miss reaches
            ' getResultData and the averaging below.
            If AverageRateResults.TryGetValue(cacheKey, result) = False Then
                ' getResultData receives the same key that names the cache slot, so the filters
                ' that select the data and the filters that identify the cached result cannot
                ' drift apart.
                Dim data = getResultData(cacheKey)
                If data.Count > 0 Then
                    ' Each entry gives its OutcomeHistogram count between the bounds, these counts
                    ' are averaged, and that mean is divided by the entry count times EntryWidth.
                    ' Example: three entries counting 6, 9 and 12 have a mean of 9, and with an
                    ' EntryWidth of 10 the result is 9 / (3 * 10) = 0.3.
                    result = data.Average(Function(i) i.Value.OutcomeHistogram.Count(lower, upper)) / (data.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' The Count > 0 guard keeps the divisor above zero and keeps Average off an
                    ' empty sequence; an empty selection yields a rate of 0, and that 0 is cached
                    ' like any other value.
                    result = 0
                End If
                ' The update delegate ignores the current value and returns this call's result, so
                ' if another caller stored a value for the same key after the TryGetValue miss, it
                ' is overwritten rather than kept.
                AverageRateResults.AddOrUpdate(cacheKey, result, Function(key, current) result)
            End If
            Return result
        Catch ex As Exception
            ' Errors are only logged and the method then falls through to return 0, so a caller
            ' sees the same value for a failure as for an empty selection.
            GeneralTrace.Trace.Error(ex)
        End Try
        Return 0
    End Function
#End Region

#Region "Duration"

    ''' <summary>
    ''' Only this five-argument overload passes every filter as given. Every other Duration overload
    ''' fills the filters it omits with Finalized for the state, Undefined for the type and Nothing
    ''' for the timestamp, skill and language.
    ''' </summary>
    Public Function Duration(timeStamp As TimeStamp,
                                    conversationState As GeneralEnums.ConversationState,
                                    conversationType As ConversationType,
                                    skill As GeneralDefinitions.Struct_Skill,
                                    language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, conversationState, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' With no arguments the sum covers the Finalized state with every other filter at its default,
    ''' which gives the broadest selection this family offers.
    ''' </summary>
    Public Function Duration() As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Only the timestamp is supplied here. The state still defaults to Finalized, so durations
    ''' spent in other states are not included unless a state is passed.
    ''' </summary>
    Public Function Duration(timeStamp As TimeStamp) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' A state given here replaces the Finalized default. The type still falls back to Undefined,
    ''' and the skill and language fall back to Nothing.
    ''' </summary>
    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As TimeSpan
        Return getDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' ConversationType and GeneralEnums.ConversationState are different enum types, and that
    ''' difference is what lets the compiler tell this overload apart from the one above with the
    ''' same argument count.
    ''' </summary>
    Public Function Duration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The skill is given as its own parameter type, so the skill and language overloads with the
    ''' same shape resolve by type and not by position.
    ''' </summary>
    Public Function Duration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function Duration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, language)
    End Function

    ''' <summary>
    ''' The overloads from here to the skill-and-language one take a timestamp plus two or three
    ''' filters. They differ only in which filters are defaulted.
    ''' </summary>
    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As TimeSpan
        Return getDuration(timeStamp, conversationState, conversationType, Nothing, Nothing)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, conversationState, ConversationType.Undefined, skill, language)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(timeStamp, conversationState, conversationType, skill, Nothing)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, conversationState, conversationType, Nothing, language)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, skill, Nothing)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, language)
    End Function

    Public Function Duration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, skill, language)
    End Function

    Public Function Duration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, language)
    End Function

    ''' <summary>
    ''' From here on the overloads take no timestamp and pass Nothing in its place; whatever a
    ''' missing timestamp selects is decided by CacheKey and getResultData, not here.
    ''' </summary>
    Public Function Duration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, conversationState, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' This is the state-only form. Apart from passing Nothing for the timestamp, it matches the
    ''' overload that takes a timestamp and a state.
    ''' </summary>
    Public Function Duration(conversationState As GeneralEnums.ConversationState) As TimeSpan
        Return getDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' With only a type given, the state still defaults to Finalized, so durations in other states
    ''' are not counted for that type.
    ''' </summary>
    Public Function Duration(conversationType As ConversationType) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, Nothing)
    End Function

    Public Function Duration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function Duration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function Duration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As TimeSpan
        Return getDuration(Nothing, conversationState, conversationType, Nothing, Nothing)
    End Function

    Public Function Duration(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(Nothing, conversationState, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function Duration(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, language)
    End Function

    ''' <summary>
    ''' Skill and language are both passed while the type stays Undefined. A call that also needs a
    ''' type must use the five-argument overload with Nothing as the timestamp.
    ''' </summary>
    Public Function Duration(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, conversationState, ConversationType.Undefined, skill, language)
    End Function

    Public Function Duration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(Nothing, conversationState, conversationType, skill, Nothing)
    End Function

    Public Function Duration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, conversationState, conversationType, Nothing, language)
    End Function

    Public Function Duration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, skill, Nothing)
    End Function

    Public Function Duration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, language)
    End Function

    Public Function Duration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' This is the last Duration overload: skill and language with every other filter at its
    ''' default, and no timestamp.
    ''' </summary>
    Public Function Duration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, language)
    End Function

    ''' <summary>
    ''' Gets the summed duration of conversations which are in the given conversation state
    ''' </summary>
    ''' <param name="conversationState">The conversation state</param>
    Private Function getDuration(timeStamp As TimeStamp,
                                     conversationState As GeneralEnums.ConversationState,
                                     conversationType As ConversationType,
                                     skill As GeneralDefinitions.Struct_Skill,
                                     language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' The error policy matches getAverageRate: any failure is logged, TimeSpan.Zero is
        ' returned and nothing is cached.
        Try
            Dim result As TimeSpan
            ' Unlike the rate key this CacheKey has no bounds, and durationResults is a separate
            ' store from the average cache, so a sum and an average with identical filters never
            ' overwrite each other.
            Dim cacheKey As New CacheKey(timeStamp, conversationState, conversationType, skill, language)
            ' On a hit the stored sum is returned as it is, so data that changes after the first
            ' computation for an equal key is not reflected by this method.
            If durationResults.TryGetValue(cacheKey, result) = False Then
                Dim data = getResultData(cacheKey)
                If data.Count > 0 Then
                    ' Each entry's duration for the requested state is summed in ticks and wrapped
                    ' back into a TimeSpan. Example: entries reporting 30 s and 45 s give
                    ' 300000000 + 450000000 = 750000000 ticks, which is 75 s. The Long Sum is
                    ' checked, so an overflow throws, lands in the Catch and yields zero.
                    result = New TimeSpan(data.Sum(Function(i) i.Value.StateHistogram.Duration(conversationState).Ticks))
                Else
                    ' An empty selection is answered with a zero span, and that zero is cached for
                    ' the key like a computed sum.
                    result = New TimeSpan(0)
                End If
                ' As in getAverageRate, the update delegate returns this call's result, so a value
                ' stored concurrently for the same key is replaced.
                durationResults.AddOrUpdate(cacheKey, result, Function(key, current) result)
            End If
            Return result
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return TimeSpan.Zero
    End Function

#End Region
#Region "AverageDuration"

    ''' <summary>
    ''' The AverageDuration overloads repeat the Duration defaults exactly: Finalized, Undefined and
    ''' Nothing. They differ only in calling getAverageDuration, so a default changed in one family
    ''' does not change the other.
    ''' </summary>
    Public Function AverageDuration(timeStamp As TimeStamp,
                                    conversationState As GeneralEnums.ConversationState,
                                    conversationType As ConversationType,
                                    skill As GeneralDefinitions.Struct_Skill,
                                    language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' Without arguments this averages over the Finalized state with all other filters at their
    ''' defaults.
    ''' </summary>
    Public Function AverageDuration() As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' A state given here replaces the Finalized default. The conversation type stays Undefined, so
    ''' the average spans every type.
    ''' </summary>
    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The type-only and state-only forms are kept apart by their distinct enum types, just as in
    ''' the Duration family.
    ''' </summary>
    Public Function AverageDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, conversationType, Nothing, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, ConversationType.Undefined, skill, language)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, conversationType, skill, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, conversationState, conversationType, Nothing, language)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, skill, Nothing)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, language)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, skill, language)
    End Function

    Public Function AverageDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, language)
    End Function

    ''' <summary>
    ''' The overloads from here to the end of the region omit the timestamp and pass Nothing, so
    ''' their results are cached under keys built with a Nothing timestamp.
    ''' </summary>
    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, conversationType, skill, language)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing)
    End Function

    Public Function AverageDuration(conversationType As ConversationType) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, Nothing)
    End Function

    Public Function AverageDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function AverageDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, conversationType, Nothing, Nothing)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, ConversationType.Undefined, skill, language)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, conversationType, skill, Nothing)
    End Function

    Public Function AverageDuration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, conversationState, conversationType, Nothing, language)
    End Function

    Public Function AverageDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, skill, Nothing)
    End Function

    Public Function AverageDuration(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, language)
    End Function

    Public Function AverageDuration(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' This is the last AverageDuration overload: skill and language only, with the state at
    ''' Finalized and the type at Undefined.
    ''' </summary>
    Public Function AverageDuration(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getAverageDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, language)
    End Function

    ''' <summary>
    ''' Gets the average duration of conversations which are in the given conversation state
    ''' </summary>
    ''' <param name="conversationState">The conversation state</param>
    Private Function getAverageDuration(timeStamp As TimeStamp,
                                        conversationState As GeneralEnums.ConversationState,
                                        conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language) As TimeSpan
        ' Failures are logged and fall through to TimeSpan.Zero without a cache write, so a later
        ' call retries the computation.
        Try
            Dim result As TimeSpan
            ' The key has the same shape as the one in getDuration, but it is stored in
            ' AverageDurationResults, so sums and averages live in separate caches.
            Dim cacheKey As New CacheKey(timeStamp, conversationState, conversationType, skill, language)
            ' A hit skips getResultData entirely, so only the first call for a given key pays for
            ' reading the histograms.
            If AverageDurationResults.TryGetValue(cacheKey, result) = False Then
                Dim data = getResultData(cacheKey)
                If data.Count > 0 Then
                    ' Each entry gives its own average duration for the state, and these are
                    ' averaged again without weighting. An entry averaging 10 s and one averaging
                    ' 20 s give 15 s, however many items lie behind each. CLng turns the Double
                    ' tick mean into whole ticks, rounding to the nearest value with halves going
                    ' to even.
                    result = New TimeSpan(CLng(data.Average(Function(i) i.Value.StateHistogram.AverageDuration(conversationState).Ticks)))
                Else
                    ' With no entries Average would have nothing to work on, so zero is used
                    ' instead and cached like a computed average.
                    result = New TimeSpan(0)
                End If

                ' The update delegate returns the new value whatever is already stored, matching
                ' the other workers' overwrite rule.
                AverageDurationResults.AddOrUpdate(cacheKey, result, Function(key, current) result)
            End If
            Return result
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return TimeSpan.Zero
    End Function

#End Region
#Region "MaxDuration"

    ''' <summary>
    ''' The MaxDuration overloads use the same defaults as the other two families and pass all five
    ''' filters to getMaxDuration, which produces the result.
    ''' </summary>
    Public Function MaxDuration(timeStamp As TimeStamp,
                                    conversationState As GeneralEnums.ConversationState,
                                    conversationType As ConversationType,
                                    skill As GeneralDefinitions.Struct_Skill,
                                    language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' With no arguments this asks for the Finalized state with every other filter at its default.
    ''' </summary>
    Public Function MaxDuration() As TimeSpan
        Return getMaxDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' A state given here replaces Finalized, while the type stays Undefined and the skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, conversationType, Nothing, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, ConversationType.Undefined, skill, language)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, conversationType, skill, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, conversationState, conversationType, Nothing, language)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, skill, Nothing)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, language)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, conversationType, skill, language)
    End Function

    Public Function MaxDuration(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(timeStamp, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, language)
    End Function

    ''' <summary>
    ''' This overload and the ones after it omit the timestamp and pass Nothing in its place, as in
    ''' the other families.
    ''' </summary>
    Public Function MaxDuration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(Nothing, conversationState, conversationType, skill, language)
    End Function

    ''' <summary>
    ''' The state-only form passes the given state with the type Undefined and both skill and
    ''' language Nothing.
    ''' </summary>
    Public Function MaxDuration(conversationState As GeneralEnums.ConversationState) As TimeSpan
        Return getMaxDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing)
    End Function

    Public Function MaxDuration(conversationType As ConversationType) As TimeSpan
        Return getMaxDuration(Nothing, GeneralEnums.ConversationState.Finalized, conversationType, Nothing, Nothing)
    End Function

    Public Function MaxDuration(skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getMaxDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)
    End Function

    Public Function MaxDuration(language As GeneralDefinitions.Struct_Language) As TimeSpan
        Return getMaxDuration(Nothing, GeneralEnums.ConversationState.Finalized, ConversationType.Undefined, Nothing, language)
    End Function

    Public Function MaxDuration(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As TimeSpan
        Return getMaxDuration(Nothing, conversationState, conversationType, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' This is the last MaxDuration overload: a state and a skill, with no timestamp, the type at
    ''' Undefined and the language Nothing.
    ''' </summary>
    Public Function MaxDuration(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As TimeSpan
        Return getMaxDuration(Nothing, conversationState, ConversationType.Undefined, skill, Nothing)
    End Function

#End Region

End Class
