' Computes rejected-rate statistics over a count range for conversations filtered by time stamp,
' conversation state, conversation type, skill and language. Many overloads each fill the filters
' they omit with fixed placeholder values before forwarding. Every MaxRejectedRate overload
' reaches getMaxRejectedRate, which packs all seven arguments into a CacheKeyWithBounds and
' returns the value already held in MaxRejectedRateResults for that key. On a miss it computes the
' value from getResultData, stores it and returns it. Omitted filters become Nothing for
' timeStamp, skill and language, ConversationState.Initialized for the state and
' ConversationType.Undefined for the type, while the MinRejectedRate overloads forward to
' getMinRejectedRate with a lower bound of 0 and, when no upper bound is given, Int32.MaxValue.
Option Explicit On
Option Strict On
Imports System.Runtime.CompilerServices
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Partial Public Class RealtimeConversationStatistics


#Region "MaxRejectedRate"

    ''' <summary>
    ''' Full form: every filter and both bounds pass through unchanged, so this is the one overload
    ''' that combines a time stamp, state, type, skill and language in a single call. lower and
    ''' upper go both into the cache key and into each histogram's Rejected call, so two calls that
    ''' differ only in their bounds are computed and cached separately.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                          conversationType As ConversationType, skill As Struct_Skill,
                          language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      conversationType, skill, language, lower, upper)

    End Function
    ''' <summary>
    ''' Only the bounds are given. timeStamp, skill and language become Nothing, the default value
    ''' of their types, and state and type take the Initialized and Undefined placeholders. The
    ''' first result for a given pair of bounds is cached under a key built from these placeholders,
    ''' so later calls with the same bounds reuse it.
    ''' </summary>
    Public Function MaxRejectedRate(lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Filters by time stamp alone. This sends getMaxRejectedRate exactly the arguments the full
    ''' overload would receive with ConversationState.Initialized, ConversationType.Undefined and
    ''' Nothing for skill and language.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationState.Initialized here produces the same arguments as the
    ''' time-stamp-only overload, because Initialized is also the value substituted whenever no
    ''' state is given.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined makes this call indistinguishable from the
    ''' time-stamp-only overload, since Undefined is the value used whenever the type is omitted.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The skill fills the fourth slot of getMaxRejectedRate and language stays Nothing, so a skill
    ''' filter alone gets a different cache key from any skill-and-language pair.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirror of the skill overload: the language fills the fifth slot and skill is left as
    ''' Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type both pass through and skill and language default to Nothing. Each
    ''' multi-filter overload below fills only the slots it does not receive.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The type is not a parameter here, so Undefined is substituted while the given state and
    ''' skill are kept.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Same pattern with language in place of skill: the type becomes Undefined and skill Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are kept and only the type falls back to Undefined.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except language passes through, and language becomes Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Everything except skill passes through, and skill becomes Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, conversationState,
                                      conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' There is no state parameter, so ConversationState.Initialized is substituted while type and
    ''' skill are kept.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language are kept, the state becomes Initialized and skill becomes Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the state is defaulted, so this matches the full overload called with
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp,
                                    conversationType As ConversationType,
                                    skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language are kept, and state and type both take their placeholder
    ''' values.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp,
                                    skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' No time stamp is taken, so Nothing goes in the first slot and the other four filters pass
    ''' through unchanged. The overloads that follow likewise use a Nothing time stamp.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill,
                                   language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Keeps only the state. Passing ConversationState.Initialized gives the same arguments as the
    ''' bounds-only overload.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Keeps only the type. Passing ConversationType.Undefined gives the same arguments as the
    ''' bounds-only overload.
    ''' </summary>
    Public Function MaxRejectedRate(conversationType As ConversationType, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Keeps only the skill, with every other slot at its placeholder value.
    ''' </summary>
    Public Function MaxRejectedRate(skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Keeps only the language, with every other slot at its placeholder value.
    ''' </summary>
    Public Function MaxRejectedRate(language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type are kept, and time stamp, skill and language are Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and skill are kept, and the type falls back to Undefined.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                   skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State and language are kept, and the type falls back to Undefined.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                   language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are kept. Only the time stamp and the type take placeholders.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                   skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are kept, and language is Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language are kept, and skill is Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState,
                                  conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, conversationState,
                                      conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill are kept, and the state becomes Initialized.
    ''' </summary>
    Public Function MaxRejectedRate(conversationType As ConversationType,
                                   skill As Struct_Skill, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language are kept, and the state becomes Initialized.
    ''' </summary>
    Public Function MaxRejectedRate(conversationType As ConversationType,
                                    language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are kept. The state is Initialized and the time stamp is Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationType As ConversationType,
                                   skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are kept, and state and type take their placeholders.
    ''' </summary>
    Public Function MaxRejectedRate(skill As Struct_Skill,
                                   language As Struct_Language, lower As Int32, upper As Int32) As Double

        Return getMaxRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker behind every MaxRejectedRate overload. It looks the bounded key up in
    ''' MaxRejectedRateResults. On a miss it takes the largest Rejected count within lower..upper
    ''' among the entries returned by getResultData and divides it by the entry count times
    ''' StatisticsConfiguration.EntryWidth. A computed value, including 0 for empty data, is stored
    ''' and returned. An exception is traced and 0 is returned without storing anything, so the next
    ''' call with that key computes again.
    ''' </summary>
    Private Function getMaxRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                          conversationType As ConversationType, skill As Struct_Skill,
                          language As Struct_Language, lower As Int32, upper As Int32) As Double

        Try

            ' All seven arguments, bounds included, form the key, so the same filters with
            ' different bounds map to different cache entries.
            Dim cacheKey = New CacheKeyWithBounds(timeStamp, conversationState,
                                            conversationType, skill, language, lower, upper)

            Dim maxValue As Double
            ' A hit returns the stored value without calling getResultData again, so a cached rate
            ' stays as first computed until the entry for that key is replaced.
            If Not MaxRejectedRateResults.TryGetValue(cacheKey, maxValue) Then

                ' getResultData receives the same key object that the result is stored under, so
                ' the lookup and the cached value are tied to identical filters and bounds.
                Dim resultData = getResultData(cacheKey)

                ' Guarding the empty case keeps Max from running on an empty sequence and makes
                ' the rate 0 instead.
                If resultData.Count > 0 Then
#Disable Warning BC42016 ' Conversion from Integer to Double may lose precision
                    ' Only the single largest Rejected count among the entries is used, and it is
                    ' divided by the combined width of all entries. For example, three entries
                    ' with in-range counts 4, 10 and 6 and an EntryWidth of 5 give 10 / (3 * 5) ≈
                    ' 0.667. With Integer operands the / operator yields a Double, so the quotient
                    ' is not truncated.
                    maxValue = (resultData.Max(Function(s) s.Value.OutcomeHistogram.Rejected(lower, upper)) / (resultData.Count * StatisticsConfiguration.EntryWidth))
#Enable Warning BC42016 ' Conversion from Integer to Double may lose precision
                Else
                    ' Empty data is reported as 0, and this 0 is cached just like a computed
                    ' value.
                    maxValue = 0
                End If

                ' If another call stored a value for the same key after the TryGetValue miss, the
                ' update function returns this call's maxValue and ignores existingVal, so the
                ' most recent computation wins instead of the add failing.
                MaxRejectedRateResults.AddOrUpdate(cacheKey, maxValue, Function(key, existingVal)
                                                                           Return maxValue
                                                                       End Function)

            End If

            ' Reached both on a cache hit and after a fresh computation.
            Return maxValue

        Catch ex As Exception
            ' Errors from building the key, fetching the data or computing the maximum are logged
            ' through GeneralTrace and not rethrown.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, so the caller cannot tell a failed computation from a
        ' genuine rate of 0.
        Return 0
    End Function

#End Region

#Region "MinRejectedRate"

    ''' <summary>
    ''' Full unbounded form. The range is fixed at 0 to Int32.MaxValue, the whole non-negative Int32
    ''' range, and all filters pass to getMinRejectedRate unchanged.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                         conversationType As ConversationType, skill As Struct_Skill,
                         language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' With no arguments, every filter takes its placeholder value and the range is 0 to
    ''' Int32.MaxValue, the same arguments MinRejectedRate(Int32.MaxValue) passes.
    ''' </summary>
    Public Function MinRejectedRate() As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Filters by time stamp only. State and type take Initialized and Undefined, and skill and
    ''' language are Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Passing ConversationState.Initialized here gives the same arguments as the time-stamp-only
    ''' overload.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here gives the same arguments as the time-stamp-only
    ''' overload.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill are kept, and language stays Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language are kept, and skill stays Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type are kept, and skill and language are Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The type falls back to Undefined, while the time stamp, state and skill are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   skill As Struct_Skill) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The type falls back to Undefined, while the time stamp, state and language are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the type is defaulted among the filters, and the range is still 0 to Int32.MaxValue.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   skill As Struct_Skill, language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except language is passed, and language becomes Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Everything except skill is passed, and skill becomes Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The state becomes Initialized, while the time stamp, type and skill are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   skill As Struct_Skill) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The state becomes Initialized, while the time stamp, type and language are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the state is defaulted, so this matches the full unbounded overload called with
    ''' ConversationState.Initialized.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                    conversationType As ConversationType,
                                    skill As Struct_Skill, language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Both enum filters take their placeholders, while the time stamp, skill and language are
    ''' kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                    skill As Struct_Skill, language As Struct_Language) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' No time stamp is taken, so Nothing goes in the first slot. The unbounded overloads that
    ''' follow do the same.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill,
                                   language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Keeps only the state. Passing Initialized matches the parameterless overload.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Keeps only the type. Passing Undefined matches the parameterless overload.
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Keeps only the skill, with every other filter at its placeholder.
    ''' </summary>
    Public Function MinRejectedRate(skill As Struct_Skill) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Keeps only the language, with every other filter at its placeholder.
    ''' </summary>
    Public Function MinRejectedRate(language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and type are kept, and the time stamp, skill and language are Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill are kept, and the type becomes Undefined.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   skill As Struct_Skill) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and language are kept, and the type becomes Undefined.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language are kept, and the type becomes Undefined.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   skill As Struct_Skill, language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill are kept, and language is Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language are kept, and skill is Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill are kept, and the state becomes Initialized.
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType,
                                   skill As Struct_Skill) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language are kept, and the state becomes Initialized.
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType,
                                    language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language are kept, with the state at Initialized and the time stamp Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType,
                                   skill As Struct_Skill, language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are kept, and both enum filters take their placeholders.
    ''' </summary>
    Public Function MinRejectedRate(skill As Struct_Skill,
                                   language As Struct_Language) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function


    ''' <summary>
    ''' Bounded full form: only an upper bound is accepted and the lower bound is fixed at 0,
    ''' whereas MaxRejectedRate lets the caller choose both ends. Passing Int32.MaxValue gives the
    ''' same arguments as the unbounded full form.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState,
                         conversationType As ConversationType, skill As Struct_Skill,
                         language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A single Integer argument binds here rather than to the ConversationState or
    ''' ConversationType overloads, because Int32 is an exact match. Passing Int32.MaxValue matches
    ''' the parameterless overload.
    ''' </summary>
    Public Function MinRejectedRate(upper As Int32) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and upper bound only, with every other filter at its placeholder.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationState.Initialized gives the same arguments as the time-stamp-and-bound
    ''' overload.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined gives the same arguments as the time-stamp-and-bound
    ''' overload.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and bound are kept, and language stays Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and bound are kept, and skill stays Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are Nothing, and the range is 0 to upper.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The type becomes Undefined, while the state and skill are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The type becomes Undefined, while the state and language are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the type is defaulted among the filters.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but language is passed, and language becomes Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but skill is passed, and skill becomes Nothing.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState,
                                   conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, conversationState,
                                      conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state becomes Initialized, while the type and skill are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                   conversationType As ConversationType,
                                   skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The state becomes Initialized, while the type and language are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                     conversationType As ConversationType,
                                     language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the state is defaulted, so this matches the bounded full form called with Initialized.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                    conversationType As ConversationType,
                                    skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both enum filters take their placeholders, and the time stamp, skill and language are kept.
    ''' </summary>
    Public Function MinRejectedRate(timeStamp As TimeStamp,
                                    skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(timeStamp, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Bounded overloads without a time stamp put Nothing in the first slot and, like every bounded
    ''' Min overload, fix the lower bound at 0.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill,
                                   language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and upper bound only. Passing Initialized matches MinRejectedRate(upper).
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and upper bound only. Passing Undefined matches MinRejectedRate(upper).
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and upper bound only, with the rest at their placeholders.
    ''' </summary>
    Public Function MinRejectedRate(skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language and upper bound only, with the rest at their placeholders.
    ''' </summary>
    Public Function MinRejectedRate(language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type are kept, and skill and language are Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill are kept, and the type becomes Undefined.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and language are kept, and the type becomes Undefined.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language are kept, and the type becomes Undefined.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and skill are kept, and language is Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                   conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and language are kept, and skill is Nothing.
    ''' </summary>
    Public Function MinRejectedRate(conversationState As ConversationState,
                                  conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, conversationState,
                                      conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill are kept, and the state becomes Initialized.
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType,
                                   skill As Struct_Skill, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language are kept, and the state becomes Initialized. As with every bounded Min
    ''' overload, the range runs from 0 to the given upper bound.
    ''' </summary>
    Public Function MinRejectedRate(conversationType As ConversationType,
                                    language As Struct_Language, upper As Int32) As Double

        Return getMinRejectedRate(Nothing, ConversationState.Initialized,
                                      conversationType, Nothing, language, 0, upper)
    End Function

#End Region

End Class
