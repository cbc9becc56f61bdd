' Answers two families of statistics queries, AveragePickedRate and Connected, each through many
' overloads that differ only in which filters the caller supplies: a time stamp, a conversation
' state, a conversation type, a skill, a language and a pair of bounds. Every overload fills in
' what it omits with fixed values and forwards to one private worker per family, so all behaviour
' lives in the workers. The omitted values are Nothing for the time stamp, skill and language,
' ConversationState.Initialized for the state and ConversationType.Undefined for the type;
' Connected also uses 0 and Int32.MaxValue for missing bounds. getAveragePickedRate keeps one
' result per argument set in AveragePickedRateResults. On a cache miss it averages
' OutcomeHistogram.Picked over the entries that getResultData returns.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "AveragePickedRate"

    ''' <summary>
    ''' Rate for one skill at a time stamp, with the state left at Initialized and the type at
    ''' Undefined. AveragePickedRate(timeStamp, ConversationState.Initialized, skill, lower, upper)
    ''' hands the worker exactly the same seven values, so the two calls are interchangeable.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    ConversationState.Initialized,
                                    ConversationType.Undefined,
                                    skill,
                                    Nothing, lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Rate for one language at a time stamp. The skill is passed as Nothing, which VB turns into
    ''' the default value of Struct_Skill. The state and type take their usual defaults of
    ''' Initialized and Undefined.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    ConversationState.Initialized,
                                    ConversationType.Undefined,
                                    Nothing,
                                    language, lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Rate filtered by state and type at a time stamp, with skill and language both passed as
    ''' Nothing. Among the time-stamped overloads, this is the only one that takes a state and a
    ''' type without a skill or language.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    conversationState,
                                    conversationType,
                                    Nothing,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State and skill at a time stamp, with the type fixed to Undefined. Calling
    ''' AveragePickedRate(timeStamp, state, ConversationType.Undefined, skill, lower, upper) gives
    ''' the worker the same arguments.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationState As ConversationState,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    conversationState,
                                    ConversationType.Undefined,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State and language at a time stamp, with the type fixed to Undefined and the skill to
    ''' Nothing. The overload taking timeStamp, state, type and language, called with
    ''' ConversationType.Undefined, passes the same values.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationState As ConversationState,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    conversationState,
                                    ConversationType.Undefined,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State, skill and language at a time stamp, with only the type defaulted to Undefined. As in
    ''' every overload here, lower and upper pass through unchanged: 0 and 30 reach
    ''' OutcomeHistogram.Picked as (0, 30).
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationState As ConversationState,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    conversationState,
                                    ConversationType.Undefined,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State, type and skill at a time stamp, with the language Nothing. With state Initialized and
    ''' type Undefined, it passes the worker the same values as AveragePickedRate(timeStamp, skill,
    ''' lower, upper).
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    conversationState,
                                    conversationType,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State, type and language at a time stamp, with the skill Nothing. With Initialized and
    ''' Undefined it matches AveragePickedRate(timeStamp, language, lower, upper) argument for
    ''' argument.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    conversationState,
                                    conversationType,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type and skill at a time stamp, with the state fixed to Initialized. A caller needing
    ''' another state must use the overload that takes timeStamp, state, type and skill.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    ConversationState.Initialized,
                                    conversationType,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type and language at a time stamp, with the state fixed to Initialized and the skill to
    ''' Nothing.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationType As ConversationType,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    ConversationState.Initialized,
                                    conversationType,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type, skill and language at a time stamp, with only the state defaulted to Initialized.
    ''' Overload resolution separates this from the timeStamp, state, skill, language overload by
    ''' the enum type of the second argument: ConversationType here, ConversationState there.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    ConversationState.Initialized,
                                    conversationType,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Skill and language at a time stamp, with both enums defaulted. It passes the same values as
    ''' the timeStamp, state, skill, language overload called with ConversationState.Initialized.
    ''' </summary>
    Public Function AveragePickedRate(ByVal timeStamp As TimeStamp,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(timeStamp,
                                    ConversationState.Initialized,
                                    ConversationType.Undefined,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' The fullest filter set without a time stamp: state, type, skill and language, with timeStamp
    ''' passed as Nothing. Every AveragePickedRate overload from here to the worker passes Nothing
    ''' for the time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    conversationType,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State only, with the type Undefined and the skill, language and time stamp Nothing. Passing
    ''' ConversationState.Initialized here gives the worker the same seven values as
    ''' AveragePickedRate(ConversationType.Undefined, lower, upper).
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    ConversationType.Undefined,
                                    Nothing,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type only, with all other filters at their defaults. The second and third arguments are the
    ''' bounds, so AveragePickedRate(type, 0, 5) averages Picked(0, 5) over whatever entries
    ''' getResultData returns for that key.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationType As ConversationType,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    conversationType,
                                    Nothing,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Skill only, with no time stamp, state Initialized and type Undefined. The time-stamped
    ''' variant differs only in passing the caller's timeStamp instead of Nothing.
    ''' </summary>
    Public Function AveragePickedRate(ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    ConversationType.Undefined,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Language only, with every other filter at its default and the time stamp Nothing.
    ''' </summary>
    Public Function AveragePickedRate(ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    ConversationType.Undefined,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State and type without a time stamp, with skill and language Nothing. The time-stamped
    ''' counterpart is the overload taking timeStamp, state and type.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    conversationType,
                                    Nothing,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State and skill, with the type fixed to Undefined, the language Nothing and no time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    ConversationType.Undefined,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State and language, with the type Undefined, the skill Nothing and no time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    ConversationType.Undefined,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State, skill and language with the type defaulted. It equals the state, type, skill,
    ''' language overload called with ConversationType.Undefined.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    ConversationType.Undefined,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State, type and skill, with the language Nothing and no time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    conversationType,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' State, type and language, with the skill Nothing and no time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationState As ConversationState,
                                      ByVal conversationType As ConversationType,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    conversationState,
                                    conversationType,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type and skill, with the state Initialized, the language Nothing and no time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    conversationType,
                                    skill,
                                    Nothing,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type and language, with the state Initialized, the skill Nothing and no time stamp.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationType As ConversationType,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    conversationType,
                                    Nothing,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Type, skill and language, with only the state defaulted to Initialized and the time stamp
    ''' Nothing.
    ''' </summary>
    Public Function AveragePickedRate(ByVal conversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    conversationType,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Skill and language, with both enums defaulted and no time stamp. Calling the state, type,
    ''' skill, language overload with Initialized and Undefined reaches the worker with the same
    ''' arguments.
    ''' </summary>
    Public Function AveragePickedRate(ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Int32,
                                      ByVal upper As Int32) As Double
        Return getAveragePickedRate(Nothing,
                                    ConversationState.Initialized,
                                    ConversationType.Undefined,
                                    skill,
                                    language,
                                    lower,
                                    upper)
    End Function

    ''' <summary>
    ''' Does the work for every AveragePickedRate overload. It looks up the seven arguments in
    ''' AveragePickedRateResults and, on a miss, computes the rate from the entries getResultData
    ''' returns and stores it. Later calls with the same arguments get the stored number back
    ''' without recomputation. This method adds and overwrites cache entries but never removes one,
    ''' so a stored rate stays until something else removes it.
    ''' </summary>
    Private Function getAveragePickedRate(ByVal timeStamp As TimeStamp,
                                          ByVal conversationState As ConversationState,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal lower As Int32,
                                          ByVal upper As Int32) As Double
        ' Any exception thrown inside lands in the Catch below. This covers building the key,
        ' fetching entries, reading a histogram or the cache calls, so callers receive a Double
        ' rather than an exception from here.
        Try
            Dim cacheKey As CacheKeyWithBounds
            Dim averagePickRate As Double
            ' All seven arguments, bounds included, go into the key. getResultData receives only
            ' this key and not the separate arguments, so any filtering it applies has to come
            ' from the key's contents.
            cacheKey = New CacheKeyWithBounds(timeStamp,
                                              conversationState,
                                              conversationType,
                                              skill,
                                              language,
                                              lower, upper)

            ' TryGetValue both tests and reads. On a hit it writes the stored value into
            ' averagePickRate, and the whole block, including the call to getResultData, is
            ' skipped.
            If Not AveragePickedRateResults.TryGetValue(cacheKey, averagePickRate) Then
                Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))
                ' Count and Average below are LINQ extension methods over IEnumerable. Unless the
                ' returned object is a collection, each of the three uses walks the sequence
                ' again. getResultData must therefore return a sequence that yields the same
                ' entries on every pass.
                resultData = getResultData(cacheKey)
                ' LINQ Average throws InvalidOperationException on an empty sequence of plain
                ' numbers, and the denominator would be zero. The empty case is therefore handled
                ' here and reported as 0.
                If resultData.Count > 0 Then
                    ' The mean over entries of each entry's OutcomeHistogram.Picked(lower, upper)
                    ' is divided by the entry count times StatisticsConfiguration.EntryWidth.
                    ' Example: three entries with Picked values 3, 6 and 9 give a mean of 6; with
                    ' an EntryWidth of 2 the result is 6 / (3 * 2) = 1. VB's / operator divides in
                    ' floating point, so whole-number inputs are not truncated.
                    averagePickRate = resultData.Average(selector:=Function(_data) _data.Value.OutcomeHistogram.Picked(lower, upper)) /
                                      (resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' An empty result is stored like a computed rate. Later calls with the same
                    ' key return 0 from the cache without calling getResultData again, even if
                    ' matching entries exist by then.
                    averagePickRate = 0
                End If

                ' With this (key, add value, update function) form, AddOrUpdate does not fail when
                ' another thread stored the same key between TryGetValue and this call. A
                ' duplicate key simply takes the update path.
                AveragePickedRateResults.AddOrUpdate(cacheKey,
                                                     averagePickRate,
                                                     Function(right, left)
                                                         ' The update function ignores its parameters, right
                                                         ' and left, and returns the rate computed in this
                                                         ' call. When two threads race on one key, the last
                                                         ' writer's value is the one kept.
                                                         Return averagePickRate
                                                     End Function)
            End If
            ' Reached on both hit and miss; on a hit this is the value TryGetValue wrote into
            ' averagePickRate.
            Return averagePickRate

        Catch e As Exception
            ' The failure is only logged through GeneralTrace.Trace.Error. When it happens before
            ' AddOrUpdate, nothing is cached, so the next call with the same arguments tries the
            ' computation again.
            GeneralTrace.Trace.Error(e)
        End Try
        ' A failed computation, an empty result and a genuine rate of zero all come back as 0, so
        ' callers cannot tell them apart from the return value.
        Return 0
    End Function

#End Region

#Region "Connected"

    ''' <summary>
    ''' Forwards to getConnected with every filter supplied and the bounds fixed to 0 and
    ''' Int32.MaxValue, the widest non-negative Int32 range. In VB, once one Connected overload is
    ''' declared Overloads, all of them must be, so any new Connected overload needs the keyword
    ''' too.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        ' The bounds 0 and Int32.MaxValue used throughout this first group match what the
        ' lower-and-upper overloads take explicitly. This call and the seven-argument Connected
        ' with 0 and Int32.MaxValue pass identical arguments.
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' No filters at all: Nothing for the time stamp, skill and language, Initialized and Undefined
    ''' for the enums, and the full 0 to Int32.MaxValue range. Connected(),
    ''' Connected(Int32.MaxValue) and Connected(0, Int32.MaxValue) all hand getConnected the same
    ''' seven values.
    ''' </summary>
    Public Overloads Function Connected() As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp only. Connected(ts) and Connected(ts, Int32.MaxValue) reach getConnected with
    ''' identical arguments. A second Int32 argument selects the upper-bound overload, not a filter.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and state. A ConversationState argument binds here by exact type match, while an
    ''' Integer second argument selects the overload taking timeStamp and upper instead.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and type, with the state Initialized and the skill and language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and skill, with both enums at their defaults and the language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and language, with the skill Nothing and both enums defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type, without skill or language, over the full range.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and skill, with the type Undefined and the language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and language, with the type Undefined and the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and language, with only the type defaulted to Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and skill, with the language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and language, with the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill, with the state Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type and language, with the state Initialized and the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and language, with only the state defaulted to Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language, with both enums defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function


    ''' <summary>
    ''' All four filters without a time stamp. From here to the end of the full-range group, every
    ''' overload passes Nothing as the time stamp, still with bounds 0 and Int32.MaxValue.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State only. VB widens an enum to its underlying integer type, and Integer is the VB default.
    ''' If that type widens to Int32, removing this overload would make Connected(someState) bind to
    ''' Connected(upper) and turn the state into a bound.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type only. Like the state-only overload, it sits beside Connected(upper) and is chosen for a
    ''' ConversationType argument because that type matches exactly.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill only, with no time stamp and the full range.
    ''' </summary>
    Public Overloads Function Connected(ByVal skill As Struct_Skill) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Language only, with no time stamp and the full range.
    ''' </summary>
    Public Overloads Function Connected(ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and type, no time stamp. Connected(state, type) and Connected(state, upper) are told
    ''' apart only by the type of the second argument.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill, with the type Undefined and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and language, with the type Undefined, the skill Nothing and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language, with the type Undefined and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill, with the language Nothing and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language, with the skill Nothing and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill, with the state Initialized and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language, with the state Initialized and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language, with the state Initialized and no time stamp.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language, with both enums defaulted, no time stamp and the full range; this ends
    ''' the full-range group.
    ''' </summary>
    Public Overloads Function Connected(ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Starts the upper-bound group, where the caller chooses upper and lower is fixed to 0.
    ''' Connected(ts, state, type, skill, language, 100) passes the same values as the
    ''' seven-argument overload with lower 0 and upper 100.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Upper bound only, with every filter at its default. Connected(50) equals Connected(0, 50)
    ''' argument for argument, and Connected(Int32.MaxValue) equals Connected().
    ''' </summary>
    Public Overloads Function Connected(ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp and upper bound, with every other filter defaulted and lower at 0.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and upper bound; the type is Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and upper bound; the state is Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and upper bound, with both enums defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and upper bound, with the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and upper bound, without skill or language.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and upper bound, with the type Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, language and upper bound, with the type Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill, language and upper bound, with only the type defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, skill and upper bound, with the language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type, language and upper bound, with the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill and upper bound, with the state Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, language and upper bound, with the state Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, type, skill, language and upper bound, with only the state defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill, language and upper bound, with both enums defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' All four filters with an upper bound and no time stamp. From here to the end of this group,
    ''' the time stamp is Nothing and lower is 0.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State and upper bound. Connected(state, 20) passes bounds 0 and 20, while Connected(state)
    ''' passes 0 and Int32.MaxValue.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Type and upper bound, with the state Initialized and lower 0.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Skill and upper bound, with both enums defaulted and lower 0.
    ''' </summary>
    Public Overloads Function Connected(ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Language and upper bound, with the skill Nothing and lower 0.
    ''' </summary>
    Public Overloads Function Connected(ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State, type and upper bound, with the skill and language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            Nothing,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State, skill and upper bound, with the type Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State, language and upper bound, with the type Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State, skill, language and upper bound, with the type Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State, type, skill and upper bound, with the language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' State, type, language and upper bound, with the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            conversationState,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Type, skill and upper bound, with the state Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            Nothing,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Type, language and upper bound, with the state Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Type, skill, language and upper bound, with only the state defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            conversationType,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Skill, language and upper bound with both enums defaulted; this ends the upper-bound group.
    ''' </summary>
    Public Overloads Function Connected(ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            language,
                            0,
                            upper)
    End Function

    ''' <summary>
    ''' Starts the lower-and-upper group and is the only Connected overload that forwards all seven
    ''' arguments untouched. No bound is checked here, so a lower greater than upper, or a negative
    ''' lower, reaches getConnected as given.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As Struct_Skill,
                              ByVal language As Struct_Language,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            skill,
                            language,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Bounds only, every filter defaulted. Connected(0, Int32.MaxValue) is the same call to
    ''' getConnected as Connected(). Two Int32 arguments bind here rather than to Connected(state,
    ''' upper), because both match exactly.
    ''' </summary>
    Public Overloads Function Connected(ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(Nothing,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp and both bounds. Connected(ts, 10, 20) binds here rather than to Connected(ts,
    ''' state, upper), because both numbers match Int32 exactly.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and both bounds, with the type Undefined.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            Nothing,
                            Nothing,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and both bounds, with the state Initialized.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationType As ConversationType,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            conversationType,
                            Nothing,
                            Nothing,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and both bounds, with both enums defaulted.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal skill As Struct_Skill,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and both bounds, with the skill Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal language As Struct_Language,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            ConversationState.Initialized,
                            ConversationType.Undefined,
                            Nothing,
                            language,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and both bounds, without skill or language.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            conversationType,
                            Nothing,
                            Nothing,
                            lower,
                            upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, skill and both bounds, with the type Undefined and the language Nothing.
    ''' </summary>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As ConversationState,
                              ByVal skill As Struct_Skill,
                              ByVal lower As Int32,
                              ByVal upper As Int32) As Int32
        Return getConnected(timeStamp,
                            conversationState,
                            ConversationType.Undefined,
                            skill,
                            Nothing,
                            lower,
                            upper)
    End Function

#End Region

End Class
