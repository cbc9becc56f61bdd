' Computes picked-rate figures over realtime conversation statistics entries, filtered by time
' stamp, conversation state, conversation type, skill, language and a picked-count band given by
' lower and upper. Every public MaxPickedRate and MinPickedRate overload fills in any filter the
' caller leaves out and forwards to a private worker with a fixed seven-argument shape. The
' fill-ins are Nothing for time stamp, skill and language, ConversationState.Initialized,
' ConversationType.Undefined, and for the Min family, missing bounds become 0 and Int32.MaxValue.
' getMaxPickedRate packs those seven values into a CacheKeyWithBounds. It uses that key both to
' look up the shared MaxPickedRateResults cache and to fetch matching entries through
' getResultData, then stores the computed rate back under the same key. Any exception on that path
' is logged through GeneralTrace and the caller gets 0.
Imports System.Collections.Concurrent
Imports DevExpress.XtraScheduler
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports System.Runtime.CompilerServices
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' Every MaxPickedRate overload takes explicit lower and upper bounds, since this family has no
    ''' default band. Filters the caller omits are replaced before forwarding; here skill and
    ''' language go in as Nothing.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Overloads that take a skill or language but no conversation type pass
    ''' ConversationType.Undefined. Calling the type-taking overload with Undefined builds an
    ''' identical cache key, so both calls share one cached result.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only variant of the overload above. Skill goes in as Nothing, so the key differs
    ''' from the skill variant even when the other arguments match.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Supplying both skill and language puts both into the key, so this result is cached
    ''' separately from the skill-only and language-only results with the same state and bounds.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the language slot is left as Nothing here, so every filter except language reaches
    ''' getResultData as the caller gave it.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on, overloads without a state substitute ConversationState.Initialized. Passing
    ''' Initialized explicitly to the state-taking overloads therefore yields the same key and the
    ''' same cached value.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Differs from the overload at 22 only in that the state is fixed to Initialized and the type
    ''' comes from the caller.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both state and type are filled in with their fixed values (Initialized and Undefined),
    ''' leaving time stamp, skill, language and the band as the caller's own inputs.
    ''' </summary>
    Public Function MaxPickedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a time stamp pass Nothing in its place. How an unset time stamp limits the
    ''' entry selection is decided by getResultData, which receives it inside the key.
    ''' </summary>
    Public Function MaxPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The narrowest state-only form: only the state and the band vary, and every other slot takes
    ''' its fill-in value.
    ''' </summary>
    Public Function MaxPickedRate(conversationState As ConversationState, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Picks this overload over the state one by the enum type of the first argument. The key then
    ''' carries Initialized for state alongside the given type.
    ''' </summary>
    Public Function MaxPickedRate(conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A skill with only a band. This gives the same key as
    ''' MaxPickedRate(ConversationState.Initialized, skill, lower, upper) further down.
    ''' </summary>
    Public Function MaxPickedRate(skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPickedRate(language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State and type both come from the caller, while time stamp, skill and language stay Nothing.
    ''' </summary>
    Public Function MaxPickedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MaxPickedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPickedRate(conversationState As ConversationState, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxPickedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxPickedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Same arguments as the time-stamped overload at 34 except that the time stamp is Nothing, so
    ''' the two are cached under different keys.
    ''' </summary>
    Public Function MaxPickedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MaxPickedRate(conversationType As ConversationType, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MaxPickedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Last Max form: skill and language with fill-in state, type and time stamp. All Max overloads
    ''' meet in the worker below.
    ''' </summary>
    Public Function MaxPickedRate(skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for every MaxPickedRate overload. The result is the largest picked count of
    ''' any matching entry within the band, divided by the number of matching entries times
    ''' StatisticsConfiguration.EntryWidth. Once a key is stored, later calls with the same seven
    ''' arguments return the stored value, because this method never removes or recomputes an entry.
    ''' </summary>
    Private Function getMaxPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Try
            Dim res As Double
            Dim maxPickedData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))
            ' The bounds are part of the key. As a result, the same filters with different lower
            ' or upper values are computed and cached independently.
            Dim resultKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a cache hit, res already holds the stored rate and the entry data is not touched
            ' at all.
            If Not MaxPickedRateResults.TryGetValue(resultKey, res) Then
                ' The same key that addresses the cache also selects the entries, so a cached
                ' value always corresponds to the data getResultData returned for exactly these
                ' arguments.
                maxPickedData = getResultData(resultKey)
                ' An empty selection must be caught before the division. Max over an empty
                ' sequence throws, and the divisor would be zero.
                If maxPickedData.Count > 0 Then
                    ' For example, if 4 entries match, their Picked(lower, upper) values are 3,
                    ' 12, 7 and 5, and EntryWidth is 30, then the result is 12 / (4 * 30) = 0.1.
                    ' The product is formed before the conversion to Double.
                    res = CDbl(maxPickedData.Max(Function(x) x.Value.OutcomeHistogram.Picked(lower, upper))) / CDbl(maxPickedData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' No matching entries yields 0, and that 0 is cached like any other result.
                    res = 0
                End If
                ' If another caller stored a value for the same key between the lookup and this
                ' line, the update delegate replaces it with this call's res, so the last writer
                ' wins.
                MaxPickedRateResults.AddOrUpdate(resultKey, res, Function(key, value) res)
            End If
            Return res
        Catch ex As Exception
            ' The failure is only logged. Nothing is added to the cache, so the next call with the
            ' same arguments tries the whole computation again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only through the catch block, because the Try returns on every successful path.
        Return 0
    End Function

    ''' <summary>
    ''' MinPickedRate overloads without any bound pass lower 0 and upper Int32.MaxValue, the widest
    ''' band an Int32 range starting at zero allows.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The parameterless form sends every fill-in value. It gives the same arguments as
    ''' MinPickedRate(ConversationState.Initialized) or MinPickedRate(ConversationType.Undefined).
    ''' </summary>
    Public Function MinPickedRate() As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Same arguments as MinPickedRate(timeStamp, Int32.MaxValue) and MinPickedRate(timeStamp, 0,
    ''' Int32.MaxValue), so all three calls are interchangeable.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State filter with the default band. Type, skill and language stay at their fill-in values.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A time stamp and a skill with the default band. The state becomes Initialized and the type
    ''' becomes Undefined.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Both skill and language are forwarded together while the type stays Undefined. Compare the
    ''' overload at 179, where the type comes from the caller and the state is fixed.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is given, and the time stamp goes in as Nothing with the
    ''' full default band.
    ''' </summary>
    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' If a plain integer is passed instead of a ConversationState, the upper-only overload at 245
    ''' is chosen, because its Int32 parameter is an exact match.
    ''' </summary>
    Public Function MinPickedRate(conversationState As ConversationState) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(conversationType As ConversationType) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A skill alone with the default band. This matches MinPickedRate(Nothing,
    ''' ConversationState.Initialized, ConversationType.Undefined, skill, Nothing) from the overload
    ''' at 125.
    ''' </summary>
    Public Function MinPickedRate(skill As Struct_Skill) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' State and type from the caller, with no time stamp, skill or language, over the default
    ''' band.
    ''' </summary>
    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill from the caller with state fixed to Initialized. This is the no-time-stamp
    ''' counterpart of the overload at 173.
    ''' </summary>
    Public Function MinPickedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function
    Public Function MinPickedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Final overload of the default-band group: skill and language, with every other slot at its
    ''' fill-in value.
    ''' </summary>
    Public Function MinPickedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' From here, overloads take only an upper bound, and lower is fixed at 0. Calling one with
    ''' Int32.MaxValue gives the same arguments as the matching default-band overload above.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A single integer argument binds here rather than to the enum overloads, so MinPickedRate(10)
    ''' means the band 0 to 10 with all other filters at their fill-in values.
    ''' </summary>
    Public Function MinPickedRate(upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with an upper bound. The type goes in as Undefined, and skill and
    ''' language go in as Nothing.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Adds the caller's type to the previous form, still with lower fixed at 0.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only language is left as Nothing here. The band runs from 0 to the given upper.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language with an upper bound, while state and type take their fill-in
    ''' values.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' The time stamp is Nothing, and every other filter plus the upper bound comes from the
    ''' caller.
    ''' </summary>
    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two arguments, a state and an integer, bind here. Two plain integers instead bind to the
    ''' (lower, upper) overload at 357.
    ''' </summary>
    Public Function MinPickedRate(conversationState As ConversationState, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(conversationType As ConversationType, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with an upper bound. This gives the same arguments as the overload at 322 when that
    ''' one is called with ConversationState.Initialized.
    ''' </summary>
    Public Function MinPickedRate(skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language from the caller, the type Undefined, and the band 0 to upper.
    ''' </summary>
    Public Function MinPickedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function MinPickedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function MinPickedRate(conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language with an upper bound, with state Initialized and no time stamp.
    ''' </summary>
    Public Function MinPickedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last upper-only form: skill and language, every other slot filled in, and lower 0.
    ''' </summary>
    Public Function MinPickedRate(skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The fully explicit form passes every argument through unchanged, so any other Min overload
    ''' can be expressed as this one with its fill-in values written out.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Two integers are read as lower and upper, and every filter slot takes its fill-in value. For
    ''' example, MinPickedRate(0, 10) gives the same arguments as MinPickedRate(10).
    ''' </summary>
    Public Function MinPickedRate(lower As Int32, upper As Int32) As Double
        Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Explicit band with a time stamp. With lower 0, this matches MinPickedRate(timeStamp, upper).
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Int32, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time stamp and type with an explicit band. The state is fixed to Initialized, and skill and
    ''' language go in as Nothing.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with an explicit band. The state becomes Initialized, the type becomes
    ''' Undefined, and language goes in as Nothing.
    ''' </summary>
    Public Function MinPickedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
End Class
