' Answers two statistics queries over realtime conversation data, each through many public
' overloads that differ only in which filters the caller names. The overloads fill any omitted
' filter with a fixed default: no time stamp, state Initialized, type Undefined, no skill, no
' language, lower bound 0. They forward everything to one private worker. getMinUnhandled packs
' its seven arguments into a CacheKeyWithBounds and answers repeat queries from the
' MinUnhandledResults cache. On a miss it takes the minimum Unhandled value over the outcome
' histograms that getResultData returns. UnhandledRate overloads forward to getUnhandledRate with
' lower 0 and either the caller's bound or Integer.MaxValue.
Imports ProtoBuf
Imports System.Collections.Concurrent
Imports System.Runtime.CompilerServices

Partial Public Class RealtimeConversationStatistics

    ''' <summary>
    ''' The upper-only overloads begin here. Each fixes lower at 0, so the histogram range always
    ''' starts at zero, and none of them passes a time stamp. This is the only one of these five
    ''' that accepts a state; the other four send Initialized in its place.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill plus type, with language left as Nothing. With lower 0, MinUnhandled(type, skill, 0,
    ''' upper) forwards exactly these arguments, so both calls build their CacheKeyWithBounds from
    ''' identical values.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language counterpart of the previous overload, with skill left as Nothing. It forwards the
    ''' same values as the (type, language, lower, upper) overload does when lower is 0.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Combines skill and language under one type while state is still defaulted to Initialized. A
    ''' caller who needs another state together with all three filters must use the longer overload
    ''' that also takes conversationState and both bounds.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language without a type: ConversationType.Undefined is passed in its place. Every
    ''' overload that has no type parameter uses this same value.
    ''' </summary>
    Public Function MinUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full form: every filter and both bounds pass straight through. Each shorter overload ends in
    ''' a worker call of this same shape. For example, MinUnhandled(ts, Initialized, Undefined,
    ''' Nothing, Nothing, 0, 50) hands getMinUnhandled the same seven values as MinUnhandled(ts, 0,
    ''' 50).
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Only the bounds vary here and every filter takes its default. The result is therefore the
    ''' minimum over whatever getResultData returns for an all-default key with these bounds.
    ''' </summary>
    Public Function MinUnhandled(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Time-stamped forms follow. Each passes the given timeStamp through unchanged and defaults
    ''' the filters it lacks. timeStamp is one of the values the cache key is built from, so it
    ''' takes part in every cache lookup.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' State comes from the caller, while type stays Undefined and skill and language stay Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type only, with state falling back to Initialized and no skill or language.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill only. State and type take their defaults, and language is Nothing.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language only, the last of the single-filter time-stamped forms.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' The two-filter time-stamped forms start here: state with type, then state with skill, then
    ''' state with language. Each leaves the remaining two filters at their defaults.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State with skill and language. Type is the only defaulted filter and is passed as Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill, with language left as Nothing. Together with the next overload, these
    ''' are the two three-filter choices that name both state and type.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here the time-stamped forms drop the state parameter and use Initialized in its place.
    ''' They vary only in which of type, skill and language the caller names.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language together. This differs from the full form only in that the state is
    ''' forced to Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with a time stamp. Type is passed as Undefined and state as Initialized.
    ''' </summary>
    Public Function MinUnhandled(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' The untimed forms with an explicit lower bound start here, and timeStamp is passed as
    ''' Nothing. This one takes every other filter, so it forwards the same values as the full form
    ''' called with a Nothing time stamp.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter untimed forms: each names one of state, type, skill or language and defaults
    ''' the other three.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Two-filter untimed forms follow: state paired with type, skill or language in turn.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State with skill and language. Type is passed as Undefined.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, type and skill with language Nothing; the next overload swaps skill for language.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type-led forms without a state parameter. When lower is 0, they forward the same arguments
    ''' as the upper-only overloads near the top of the class.
    ''' </summary>
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function MinUnhandled(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language only, the last MinUnhandled form. Time stamp, state and type all take
    ''' their defaults.
    ''' </summary>
    Public Function MinUnhandled(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMinUnhandled(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker behind every MinUnhandled overload. It returns the smallest Unhandled(lower,
    ''' upper) value among the entries getResultData matches, 0 when nothing matches, and 0 after
    ''' logging when anything throws. Results are memoised per argument combination. A combination
    ''' already present in MinUnhandledResults is answered without calling getResultData.
    ''' </summary>
    Private Function getMinUnhandled(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try
            Dim result As Integer
            ' All seven arguments, including lower and upper, go into the key. The same filters
            ' with bounds 0..10 and 0..20 are therefore looked up and stored as separate entries.
            ' getResultData also receives this key rather than the loose arguments.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' A hit copies the cached value into result and skips the whole computation. Changes
            ' to the underlying statistics entries are therefore not seen by this key while its
            ' entry stays in MinUnhandledResults.
            If Not Me.MinUnhandledResults.TryGetValue(cacheKey, result) Then
                Dim resultDataArray As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = getResultData(cacheKey)
                ' The Count check is needed because LINQ Min over an empty sequence of Integer
                ' throws InvalidOperationException. Without it, an empty match would land in the
                ' Catch and be logged as an error instead of simply yielding 0.
                If resultDataArray.Count > 0 Then
                    ' Each matched entry's OutcomeHistogram is asked for its Unhandled value over
                    ' the same bounds the caller passed, and the smallest wins. For example,
                    ' entries returning 4, 1 and 7 for Unhandled(0, 10) give a result of 1.
                    result = resultDataArray.Min(Function(x) x.Value.OutcomeHistogram.Unhandled(lower, upper))
                Else
                    ' No matching entries gives 0. This 0 is cached like a real result, so the key
                    ' keeps answering 0 without calling getResultData again for as long as its
                    ' entry remains.
                    result = 0
                End If
                ' AddOrUpdate is used because another thread may have stored a value for the same
                ' key since the TryGetValue miss. The update delegate ignores the old value and
                ' returns this thread's result, so when two calls race, the last one to write is
                ' what stays cached.
                Me.MinUnhandledResults.AddOrUpdate(cacheKey, result, Function(ck, oldResult) result)
            End If
            Return result
        Catch ex As Exception
            ' Errors are logged and swallowed. AddOrUpdate is the last step inside the Try, so a
            ' failure before or inside it stores nothing, and the next identical call runs the
            ' computation again.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only from the Catch. Callers receive the same 0 here as for an empty match or a
        ' genuine minimum of 0, so the return value alone does not reveal a failure.
        Return 0
    End Function


    ''' <summary>
    ''' UnhandledRate overloads without an upper parameter pass lower 0 and upper Integer.MaxValue,
    ''' the widest range an Integer bound allows. No UnhandledRate overload takes a lower bound, so
    ''' every rate query starts at 0.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' No arguments: every filter takes its default. These are the same filter values
    ''' MinUnhandled(0, Integer.MaxValue) sends to its own worker.
    ''' </summary>
    Public Function UnhandledRate() As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only, with state Initialized, type Undefined and no skill or language.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter time-stamped forms follow: state, then type, skill and language, each
    ''' defaulting the other three.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two-filter time-stamped forms pair state with type, skill or language, leaving the other two
    ''' at their defaults.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language, with type left at Undefined.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State and type with either skill or language; the filter not named is passed as Nothing.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time-stamped forms without a state parameter start here and substitute Initialized, varying
    ''' only which of type, skill and language the caller names.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language with a time stamp; type becomes Undefined and state Initialized.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Untimed forms begin, with timeStamp passed as Nothing. This one names every remaining
    ''' filter, so it forwards the same values as the full time-stamped form given a Nothing time
    ''' stamp.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter untimed forms for state, type, skill and language follow in that order.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationType As ConversationType) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Two-filter untimed forms: state paired with type, skill or language, each leaving the rest
    ''' defaulted.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Three-filter untimed forms with state and type, naming either skill or language.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type-led untimed forms without state; Initialized is substituted for it.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function UnhandledRate(ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only, the last of the unbounded rate forms.
    ''' </summary>
    Public Function UnhandledRate(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Bounded rate forms start here. Each takes an upper bound and passes it with lower 0.
    ''' UnhandledRate(x, Integer.MaxValue) therefore forwards the same values as the matching
    ''' unbounded UnhandledRate(x).
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Bound only: UnhandledRate(100) sends an all-default filter with a range of 0 to 100.
    ''' </summary>
    Public Function UnhandledRate(ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Time-stamped bounded forms follow, mirroring the unbounded ones filter for filter.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State with type, skill or language under a time stamp and a bound; the unnamed filters keep
    ''' their defaults.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Three-filter time-stamped bounded forms that include both state and type.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Time-stamped bounded forms without state, which substitute Initialized.
    ''' </summary>
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal timeStamp As TimeStamp, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Untimed bounded forms begin. This one names every filter, so it matches the full bounded
    ''' form with a Nothing time stamp.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Single-filter untimed bounded forms for state, type, skill and language.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Two- and three-filter untimed bounded forms led by state.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal language As VellaTo.GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and skill with a bound; language is passed as Nothing and the range still starts
    ''' at 0.
    ''' </summary>
    Public Function UnhandledRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getUnhandledRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
End Class
