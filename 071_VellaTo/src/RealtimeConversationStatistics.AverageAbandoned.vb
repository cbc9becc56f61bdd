' Adds abandoned-conversation statistics to RealtimeConversationStatistics: an average of each
' matching entry's abandoned count over a lower-to-upper range, and a maximum. Every public
' overload fills in the filters it does not take with fixed defaults and forwards to one private
' worker per statistic. The defaults are Nothing for timestamp, skill and language,
' GeneralEnums.ConversationState.Initialized for state, and ConversationType.Undefined for type.
' getAverageAbandoned keys averageAbandonedResults by all seven values, calls getResultData only
' on a cache miss, averages OutcomeHistogram.Abandoned(lower, upper) and stores the result.
' MaxAbandoned overloads that omit bounds pass 0 and Int32.MaxValue, and those that take only
' upper pass 0 as lower, before calling getMaxAbandoned.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Filters by timestamp, state, type and skill over the range lower to upper. The language goes
    ''' into the cache key as Nothing, so this shares its cached average with any call that passes
    ''' the same six values and a Nothing language.
    ''' </summary>
    Public Function AverageAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Mirror of the skill variant above: the language is set and the skill goes in as Nothing.
    ''' That gives a key distinct from any call that supplies a non-default skill.
    ''' </summary>
    Public Function AverageAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads that omit the state pass Initialized. Calling a state-taking overload with
    ''' Initialized therefore lands on the same cache entry as the matching overload that leaves the
    ''' state out.
    ''' </summary>
    Public Function AverageAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Same as the previous overload with the language filter in place of the skill; the skill slot
    ''' is Nothing.
    ''' </summary>
    Public Function AverageAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Supplies both skill and language with an explicit type, so only the state is defaulted to
    ''' Initialized.
    ''' </summary>
    Public Function AverageAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Omits the type as well, which becomes ConversationType.Undefined, while the state stays
    ''' Initialized.
    ''' </summary>
    Public Function AverageAbandoned(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Omits only the timestamp, which is passed as Nothing; every other filter comes from the
    ''' caller. All overloads from here down to the private worker pass a Nothing timestamp.
    ''' </summary>
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State-only filter: type is Undefined, skill and language are Nothing. Passing Initialized
    ''' here builds the same key as the type-only overload below when that is given Undefined.
    ''' </summary>
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type-only filter; the state is defaulted to Initialized and the skill and language slots are
    ''' Nothing.
    ''' </summary>
    Public Function AverageAbandoned(conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill-only and language-only overloads follow; each leaves the other of the two as Nothing
    ''' and the type Undefined.
    ''' </summary>
    Public Function AverageAbandoned(skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageAbandoned(language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This group pairs an explicit state with one or more of type, skill and language. Whatever is
    ''' not supplied takes the same defaults as above: Undefined type, Nothing skill or language.
    ''' </summary>
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State with skill; the language slot is Nothing and the type Undefined, so the key differs
    ''' from the state-and-language overload below even with equal bounds.
    ''' </summary>
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State with both skill and language; only the type is defaulted to Undefined.
    ''' </summary>
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill are explicit; language is the only filter left as Nothing.
    ''' </summary>
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The remaining overloads drop the state, which becomes Initialized. They combine the type
    ''' with skill, language or both, or take skill and language alone.
    ''' </summary>
    Public Function AverageAbandoned(conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageAbandoned(conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language are explicit, so the key equals the one built by the full-state
    ''' overload above when that is given Initialized.
    ''' </summary>
    Public Function AverageAbandoned(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with no type: the key is (Nothing, Initialized, Undefined, skill,
    ''' language, lower, upper). The timestamped skill-and-language overload produces the same key
    ''' when its timestamp is Nothing.
    ''' </summary>
    Public Function AverageAbandoned(skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getAverageAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every AverageAbandoned overload. It returns the cached average for the
    ''' seven-part key when one is present. Otherwise it averages OutcomeHistogram.Abandoned(lower,
    ''' upper) over the entries getResultData returns for that key, caches the result and returns
    ''' it. Any exception is traced and turned into 0.
    ''' </summary>
    Private Function getAverageAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Try
            Dim result As Double

            ' The key is rebuilt from the same arguments for the lookup, the fetch and the store,
            ' so a hit depends on CacheKeyWithBounds instances built from equal values comparing
            ' equal. While an entry exists, calls with equal arguments return it, including a
            ' stored 0, without calling getResultData.
            If averageAbandonedResults.TryGetValue(New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper), result) = False Then
                ' getResultData receives the same key, bounds included. Its result is used through
                ' Count and through each element's Value, whose OutcomeHistogram supplies the
                ' per-entry figure.
                Dim resultData = getResultData(New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper))

                ' Average on an empty numeric sequence throws, so the empty case is handled
                ' separately by assigning 0.
                If resultData.Count > 0 Then
                    ' Each entry contributes its abandoned figure between lower and upper. For
                    ' example, three matching entries giving 2, 5 and 5 average to 12 / 3 = 4.0.
                    ' The bounds in the key are the same ones passed here, so calls with different
                    ' bounds never share a result.
                    result = resultData.Average(Function(x) x.Value.OutcomeHistogram.Abandoned(lower, upper))
                Else
                    ' No matching data yields 0, and this 0 is cached like any other result. Later
                    ' calls with the same key therefore return 0 until that entry is replaced or
                    ' removed, even if data for it appears in the meantime.
                    result = 0
                End If

                ' AddOrUpdate inserts the value for a new key. If another call stored the key
                ' after the TryGetValue above, the update delegate ignores the stored value and
                ' returns this call's result, so the last writer wins.
                averageAbandonedResults.AddOrUpdate(New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper), result, Function(key As CacheKeyWithBounds, value As Double)
                                                                                                                                                                     Return result
                                                                                                                                                                 End Function)
            End If

            ' Reached on both the cache-hit and the freshly computed path.
            Return result
        Catch ex As Exception
            ' Failures in the lookup, in getResultData, in the histogram call or in the cache
            ' write are logged here instead of propagating to the caller.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Only reached after an exception, and nothing is stored for the key on this path. The
        ' caller cannot tell this 0 apart from a real average of 0 or an empty result.
        Return 0
    End Function

    ''' <summary>
    ''' Max overloads without bounds pass lower 0 and upper Int32.MaxValue to getMaxAbandoned, the
    ''' widest range an Int32 pair allows. This one takes all five filters explicitly.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' No filters at all: timestamp, skill and language are Nothing, state is Initialized and type
    ''' is Undefined. This is the same default tuple the AverageAbandoned overloads use.
    ''' </summary>
    Public Function MaxAbandoned() As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp only; the following overloads keep the timestamp and add one filter each, with the
    ''' rest defaulted as above.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Two-filter combinations with a timestamp start here; the state defaults to Initialized when
    ''' absent and the type to Undefined.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' State plus skill and language with a timestamp; the type is left Undefined.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp-and-type combinations without a state; the state falls back to Initialized.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' From here the timestamp is Nothing, and the filter combinations repeat those of the
    ''' timestamped group.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter overloads without a timestamp: state, type, skill or language alone, each on
    ''' the full 0 to Int32.MaxValue range.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(skill As Struct_Skill) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Pairs and triples of filters without a timestamp, still unbounded.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, skill As Struct_Skill) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Last of the unbounded group: skill and language only, on the full 0 to Int32.MaxValue range.
    ''' </summary>
    Public Function MaxAbandoned(skill As Struct_Skill, language As Struct_Language) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Upper-bounded group: the caller gives upper and lower is fixed at 0. MaxAbandoned(..., 10)
    ''' matches the lower-and-upper form with lower 0 and upper 10. With upper Int32.MaxValue it
    ''' matches the unbounded form with the same filters.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Only the upper bound, with every filter defaulted, so MaxAbandoned(Int32.MaxValue) passes
    ''' the same arguments as MaxAbandoned().
    ''' </summary>
    Public Function MaxAbandoned(upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp with one more filter, then with two, in the same order as the unbounded group.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and language with an upper bound; the type is Undefined.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp and type without a state; the state is Initialized and the range runs from 0 to
    ''' upper.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp-free half of the upper-bounded group; the timestamp is passed as Nothing.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State and type with an upper bound and no timestamp; skill and language are Nothing.
    ''' </summary>
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MaxAbandoned(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language with an upper bound; the range passed on is 0 to upper.
    ''' </summary>
    Public Function MaxAbandoned(skill As Struct_Skill, language As Struct_Language, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Fully specified form: every filter and both bounds go through unchanged. The overloads after
    ''' it pass lower as given rather than fixing it at 0.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Bounds only, with filters defaulted, so MaxAbandoned(0, n) passes the same arguments as
    ''' MaxAbandoned(n).
    ''' </summary>
    Public Function MaxAbandoned(lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp with both bounds; state Initialized, type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp with state and both bounds; type Undefined, skill and language Nothing.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp and skill with both bounds; the language slot is Nothing, unlike the next
    ''' overload, which sets language and leaves skill as Nothing.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and type with both bounds; skill and language are Nothing.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state and language with both bounds; the type is Undefined and the skill is
    ''' Nothing.
    ''' </summary>
    Public Function MaxAbandoned(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, lower As Int32, upper As Int32) As Int32
        Return getMaxAbandoned(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
End Class
