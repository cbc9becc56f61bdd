' Answers rejected-rate queries on RealtimeConversationStatistics, narrowed by any mix of time
' stamp, conversation state, conversation type, skill and language. Every public RejectedRate
' overload funnels into getRejectedRate. That method memoises each answer in the
' RejectedRateResults map under a CacheKeyWithBounds built from all seven arguments. On a miss it
' computes the answer from the entries getResultData returns for that key. Every public
' MaxRejectedRate overload forwards to getMaxRejectedRate with the lower bound fixed at 0 and the
' upper bound set to either Integer.MaxValue or the caller's value. Filters a caller leaves out
' are filled with ConversationState.Initialized, ConversationType.Undefined or Nothing before
' anything else happens, so differently shaped calls can reach the same arguments.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Variables"

#End Region ' Variables

#Region "Functions"

#Region "RejectedRate"

    ''' <summary>
    ''' A state-only query: the conversation type becomes ConversationType.Undefined, and the time
    ''' stamp, skill and language become Nothing. In this overload and every RejectedRate overload
    ''' below, lower and upper pass through unchecked. A reversed or negative range reaches
    ''' getRejectedRate, the cache key and OutcomeHistogram.Rejected exactly as the caller gave it.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' With only a type given, the state slot is filled with ConversationState.Initialized. Calling
    ''' this overload with ConversationType.Undefined sends getRejectedRate the same seven arguments
    ''' as calling the state-only overload above with ConversationState.Initialized.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only query. Passing a Nothing skill here produces the same arguments as a call that
    ''' leaves skill out altogether, because omitted skills are also sent as Nothing.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only query, filled the same way as the skill-only overload, with language placed in
    ''' the last filter slot.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The multi-filter overloads keep getRejectedRate's slot order (state, type, skill, language)
    ''' and fill only the slots they lack. Adding another combination therefore means choosing which
    ''' slots take the fixed values, not reordering arguments.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language together, leaving ConversationType.Undefined as the only filled
    ''' slot.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Three filters with only the language slot left as Nothing.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here to the end of the timed RejectedRate overloads, the state is never taken from the
    ''' caller and is always ConversationState.Initialized.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function RejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with both enum slots at their fixed values. This is the last RejectedRate
    ''' overload that takes a time stamp.
    ''' </summary>
    Public Function RejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here on the RejectedRate overloads pass Nothing for timeStamp. Each filter combination
    ''' offered by the timed overloads above appears again without a time stamp, and this overload
    ''' adds one that carries all four filters at once.
    ''' </summary>
    Public Function RejectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State-only query without a time stamp. The Nothing time stamp goes into the key that
    ''' getResultData receives, so the entries selected are whatever getResultData returns for a key
    ''' lacking a time stamp.
    ''' </summary>
    Public Function RejectedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type together, with skill and language as Nothing.
    ''' </summary>
    Public Function RejectedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(conversationState As ConversationState, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(conversationState As ConversationState, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language, with the type at ConversationType.Undefined.
    ''' </summary>
    Public Function RejectedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function RejectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill, with the state fixed at ConversationState.Initialized and language as
    ''' Nothing.
    ''' </summary>
    Public Function RejectedRate(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function RejectedRate(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function RejectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Final RejectedRate overload: skill and language with both enums fixed and no time stamp. A
    ''' call with a Nothing skill and a Nothing language gives the same arguments as the
    ''' language-only overload with a Nothing language.
    ''' </summary>
    Public Function RejectedRate(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return getRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Computes or recalls the rejected rate for one filter combination. The result is the sum of
    ''' OutcomeHistogram.Rejected(lower, upper) over the entries getResultData supplies, divided by
    ''' the entry count times StatisticsConfiguration.EntryWidth. It is therefore an average of
    ''' rejections per unit of entry width, not a count. Any exception is logged and turned into 0.
    ''' </summary>
    Private Function getRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' The whole lookup sits inside the Try, so a failure in key construction, getResultData,
        ' Rejected or the cache write returns 0 instead of propagating. A failed computation never
        ' reaches the cache write, so the next call with the same arguments tries again from
        ' scratch.
        Try
            Dim result As Double
            ' The key is built from all seven arguments, including lower and upper. The bounds are
            ' therefore part of what a result is stored under, next to the filters. The same key
            ' object is then handed to getResultData, so the key also drives which entries are
            ' read.
            Dim key As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, the stored value is returned without consulting getResultData. It reflects
            ' the data as it stood when that entry was written, not the data at the moment of this
            ' call.
            If Not RejectedRateResults.TryGetValue(key, result) Then
                ' On a miss, getResultData yields the matching entries. Each element is used as a
                ' pair whose Value holds an OutcomeHistogram.
                Dim data = getResultData(key)
                ' The Count test keeps the division below from ever running with a zero entry
                ' count when nothing matches the key.
                If data.Count > 0 Then
                    ' Example: three entries whose Rejected(lower, upper) return 4, 2 and 0, with
                    ' EntryWidth 10, sum to 6; dividing by 3 × 10 = 30 gives 0.2. The / operator
                    ' in Visual Basic yields a Double even when both operands are integers, so the
                    ' fraction is kept rather than truncated.
                    result = data.Sum(Function(itm) itm.Value.OutcomeHistogram.Rejected(lower, upper)) / (data.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' An empty match produces 0, and that 0 is stored like any other result. A key
                    ' first asked before any data exists keeps answering 0 from the cache until
                    ' its entry is replaced in RejectedRateResults.
                    result = 0
                End If
                ' The update function ignores the old value and returns this call's result. If
                ' another call stored a value for the same key between the TryGetValue and this
                ' line, the write replaces it rather than failing on a duplicate key. Two calls
                ' racing on one key each compute the rate, and the later write stays.
                RejectedRateResults.AddOrUpdate(key, result, Function(k, oldValue) result)
            End If
            ' Both the cached and the freshly computed path return here, and only when no
            ' exception occurred.
            Return result
        Catch ex As Exception
            ' The error is reported through GeneralTrace and then swallowed. A caller cannot tell
            ' a logged failure from a genuine rate of 0.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after the Catch, because every successful path returns inside the Try.
        Return 0
    End Function

#End Region ' RejectedRate

#Region "MaxRejectedRate"

    ''' <summary>
    ''' Every MaxRejectedRate overload without an upper parameter asks getMaxRejectedRate about the
    ''' widest range, 0 to Integer.MaxValue. This one passes all five filters through unchanged.
    ''' Unlike RejectedRate, no MaxRejectedRate overload lets the caller set the lower bound, which
    ''' is always 0.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No arguments at all: every slot takes its fixed value. The arguments match those of
    ''' MaxRejectedRate(ConversationState.Initialized) and
    ''' MaxRejectedRate(ConversationType.Undefined).
    ''' </summary>
    Public Function MaxRejectedRate() As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp alone. The other slots take the same fixed values RejectedRate uses. A
    ''' MaxRejectedRate call and a RejectedRate call with matching filters therefore differ only in
    ''' their bounds and in the private method they reach.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Timed state-and-type query. Skill and language are Nothing and the bounds span the full
    ''' non-negative Integer range.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill for a time stamp, with the state fixed at ConversationState.Initialized, as
    ''' in every MaxRejectedRate overload that omits the state.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed overloads start here, with timeStamp passed as Nothing. Like the RejectedRate set,
    ''' the untimed MaxRejectedRate overloads include one that takes all four filters.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State-only query without a time stamp. Passing ConversationState.Initialized gives the same
    ''' arguments as the parameterless overload.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(skill As Struct_Skill) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Untimed state and type, with skill and language as Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language without a time stamp. This is the last overload that fixes upper at
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MaxRejectedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Each MaxRejectedRate overload from here to the end takes a trailing upper value and pairs it
    ''' with a lower bound of 0. Upper is forwarded unchecked, so a zero or negative value reaches
    ''' getMaxRejectedRate as given. Passing Integer.MaxValue produces the same arguments as the
    ''' matching overload without upper.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument binds to this overload rather than to a state or type overload, because
    ''' it matches the Integer parameter exactly. MaxRejectedRate(Integer.MaxValue) sends the same
    ''' arguments as MaxRejectedRate().
    ''' </summary>
    Public Function MaxRejectedRate(upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with a caller-chosen upper bound; all four filter slots take their fixed values.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Timed type query with an upper bound; the state falls back to ConversationState.Initialized.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language for a time stamp, bounded above by upper, with the type at
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Untimed overloads with an upper bound start here, beginning with the one that carries all
    ''' four filters.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State only with an upper bound. This is the untimed counterpart of the state-and-upper
    ''' overload that takes a time stamp.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound; skill and language are Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationState As ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound; the state is fixed at ConversationState.Initialized and
    ''' the language is Nothing.
    ''' </summary>
    Public Function MaxRejectedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxRejectedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Final overload: skill and language with an upper bound. Both enums take their fixed values,
    ''' the time stamp is Nothing and lower is 0.
    ''' </summary>
    Public Function MaxRejectedRate(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Double
        Return getMaxRejectedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region ' MaxRejectedRate

#End Region ' Functions

End Class
