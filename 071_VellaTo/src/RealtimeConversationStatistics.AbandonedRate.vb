' Computes abandoned-conversation rates for RealtimeConversationStatistics, filtered by an
' optional time stamp, conversation state, conversation type, skill and language, plus a
' lower/upper bound pair. Each AbandonedRate overload fills the filters it does not take with
' fixed defaults (state Initialized, type Undefined, Nothing for time stamp, skill and language)
' and hands all seven values to getAbandonedRate. That method stores each rate in the shared
' AbandonedRateResults map under a CacheKeyWithBounds built from those seven values, so a later
' request with an equal key is answered from the map. The MaxAbandonedRate overloads apply the
' same filter defaults, use lower 0 and upper Int32.MaxValue when bounds are left out, and forward
' to getMaxAbandonedRate.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.StatisticsDefinitions
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Public Methods"
    'AbandonedRate
    'with timestamp

    Public Function AbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        ' Takes a state but no conversation type, so the type slot of the key is
        ' ConversationType.Undefined. For example, (ts, Initialized, skill, lang, 0, 10) gives the
        ' same seven arguments as the overload below that takes only (ts, skill, lang, 0, 10).
        ' getAbandonedRate and GetAbandonedRate name one private method, because Visual Basic
        ' identifiers ignore case.
        Return getAbandonedRate(timeStamp,
                                conversationState, ConversationType.Undefined,
                                skill, language,
                                lower, upper)
    End Function

    ''' <summary>
    ''' Skill-only variant of the state-and-type filter. Language goes in as Nothing, so the key
    ''' differs from a call that names a language for the same skill, and the two are cached as
    ''' separate entries.
    ''' </summary>
    Public Function AbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                  skill As Struct_Skill,
                                  lower As Int32, upper As Int32) As Double
        Return GetAbandonedRate(timeStamp,
                                conversationState, conversationType,
                                skill, Nothing,
                                lower, upper)
    End Function

    ''' <summary>
    ''' Mirror of the previous overload with skill set to Nothing and language given. Struct_Skill
    ''' and Struct_Language are different types, so the compiler picks between these two overloads
    ''' by the argument's type alone.
    ''' </summary>
    Public Function AbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                  language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        Return GetAbandonedRate(timeStamp,
                                conversationState, conversationType,
                                Nothing, language,
                                lower, upper)
    End Function

    ''' <summary>
    ''' The timestamped overloads without a state argument fix the state at
    ''' ConversationState.Initialized rather than leaving it open. A caller who wants another state
    ''' has to use an overload that takes one.
    ''' </summary>
    Public Function AbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                  skill As Struct_Skill,
                                  lower As Int32, upper As Int32) As Double
        Return GetAbandonedRate(timeStamp,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                skill, Nothing,
                                lower, upper)
    End Function


    ''' <summary>
    ''' Same Initialized state default as the skill variant above, with skill passed as Nothing so
    ''' that only the language filters the data.
    ''' </summary>
    Public Function AbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                  language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        Return GetAbandonedRate(timeStamp,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                Nothing, language,
                                lower, upper)
    End Function

    ''' <summary>
    ''' Both skill and language are supplied, so only the state is defaulted, to Initialized.
    ''' </summary>
    Public Function AbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType,
                                  skill As Struct_Skill, language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        Return GetAbandonedRate(timeStamp,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                skill, language,
                                lower, upper)
    End Function

    ''' <summary>
    ''' With neither state nor type given, state becomes Initialized and type Undefined. The call
    ''' (ts, skill, lang, 0, 10) therefore builds the same key inputs as the first overload called
    ''' with Initialized for the state.
    ''' </summary>
    Public Function AbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        Return GetAbandonedRate(timeStamp,
                                GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                                skill, language,
                                lower, upper)
    End Function

    'without timestamp
    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                  skill As Struct_Skill, language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' The overloads without a time stamp pass Nothing in its place. The key then holds Nothing
        ' for the time stamp, so these results are cached apart from any timestamped call that has
        ' otherwise equal filters.
        Return GetAbandonedRate(Nothing,
                                conversationState, conversationType,
                                skill, language,
                                lower, upper)
    End Function

    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState,
                                  lower As Int32, upper As Int32) As Double
        ' State-only filter with type Undefined and no skill or language. Passing Initialized here
        ' gives the same seven arguments as the type-only overload below called with
        ' ConversationType.Undefined.
        Return getAbandonedRate(Nothing,
                                conversationState, ConversationType.Undefined,
                                Nothing, Nothing,
                                lower, upper)
    End Function

    Public Function AbandonedRate(conversationType As ConversationType,
                                  lower As Int32, upper As Int32) As Double
        ' Type-only filter, so the state falls back to Initialized. ConversationType and
        ' ConversationState are distinct enums, which lets this overload and the state-only one
        ' share an otherwise identical signature.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                Nothing, Nothing,
                                lower, upper)
    End Function

    Public Function AbandonedRate(skill As Struct_Skill,
                                  lower As Int32, upper As Int32) As Double
        ' Skill alone, so both defaults apply: state Initialized and type Undefined. Language
        ' stays Nothing, so the key matches no call that names a language.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                                skill, Nothing,
                                lower, upper)
    End Function
    Public Function AbandonedRate(language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' Language alone, using the same defaults as the skill-only overload with the skill slot
        ' left as Nothing.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                                Nothing, language,
                                lower, upper)
    End Function


    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                  lower As Int32, upper As Int32) As Double
        ' The caller's state and type are both used, with no skill or language narrowing the data
        ' that getResultData returns.
        Return GetAbandonedRate(Nothing,
                                conversationState, conversationType,
                                Nothing, Nothing,
                                lower, upper)
    End Function

    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState,
                                  skill As Struct_Skill,
                                  lower As Int32, upper As Int32) As Double
        ' The caller's state is kept but the type is fixed at Undefined, the same default the
        ' state-only overload uses.
        Return GetAbandonedRate(Nothing,
                                conversationState, ConversationType.Undefined,
                                skill, Nothing,
                                lower, upper)
    End Function


    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState,
                                  language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' Language counterpart of the state-and-skill overload; type is again Undefined.
        Return GetAbandonedRate(Nothing,
                                conversationState, ConversationType.Undefined,
                                Nothing, language,
                                lower, upper)
    End Function

    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState,
                                  skill As Struct_Skill, language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' State, skill and language are given and only the type is defaulted, to Undefined. This
        ' yields the same arguments as the timestamped first overload would produce with Nothing
        ' as its time stamp.
        Return GetAbandonedRate(Nothing,
                                conversationState, ConversationType.Undefined,
                                skill, language,
                                lower, upper)
    End Function


    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                  skill As Struct_Skill,
                                  lower As Int32, upper As Int32) As Double
        ' State, type and skill are all supplied and only the language is left as Nothing.
        Return GetAbandonedRate(Nothing,
                                conversationState, conversationType,
                                skill, Nothing,
                                lower, upper)
    End Function


    Public Function AbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType,
                                  language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' State, type and language are all supplied and only the skill is left as Nothing.
        Return GetAbandonedRate(Nothing,
                                conversationState, conversationType,
                                Nothing, language,
                                lower, upper)
    End Function


    Public Function AbandonedRate(conversationType As ConversationType,
                                  skill As Struct_Skill,
                                  lower As Int32, upper As Int32) As Double
        ' A type with a skill and no state, so the state is Initialized, matching the timestamped
        ' overload of the same shape apart from the time stamp slot.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                skill, Nothing,
                                lower, upper)
    End Function


    Public Function AbandonedRate(conversationType As ConversationType,
                                  language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' A type with a language and no state, so the state is Initialized and the skill is
        ' Nothing.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                Nothing, language,
                                lower, upper)
    End Function

    Public Function AbandonedRate(conversationType As ConversationType,
                                  skill As Struct_Skill, language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' Type, skill and language with the state defaulted to Initialized. This produces the same
        ' arguments as calling the first untimestamped overload with Initialized as the state.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, conversationType,
                                skill, language,
                                lower, upper)
    End Function

    Public Function AbandonedRate(skill As Struct_Skill, language As Struct_Language,
                                  lower As Int32, upper As Int32) As Double
        ' Skill and language with both enum defaults applied. These key inputs are identical to
        ' those of the previous overload called with ConversationType.Undefined.
        Return GetAbandonedRate(Nothing,
                                GeneralEnums.ConversationState.Initialized, ConversationType.Undefined,
                                skill, language,
                                lower, upper)
    End Function

    'Private Methods
    Private Function getAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double

        ' The whole lookup is guarded. Any exception, whether from building the key, reading the
        ' data or querying a histogram, is logged and becomes a 0 result. Callers cannot tell that
        ' 0 apart from a real rate of 0 or from an empty data set.
        Try
            ' The key holds all seven arguments, bounds included. The same filter asked with
            ' different lower/upper values is therefore computed and cached as a separate entry.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            Dim result As Double
            ' On a hit the stored rate is returned without touching the data. Nothing in this
            ' method refreshes an entry once it is stored, so newer data is only reflected after
            ' the entry is removed or replaced.
            If Not AbandonedRateResults.TryGetValue(cacheKey, result) Then
                ' getResultData receives the full key, so the defaults chosen by the overloads
                ' decide which entries come back. Each returned item exposes its histogram through
                ' .Value.
                Dim resultData = getResultData(cacheKey)
                ' An empty result set is treated as a rate of 0. This also keeps the count from
                ' ever being 0 in the divisor below.
                If resultData.Count > 0 Then
                    ' The rate is the abandoned count between lower and upper, summed over all
                    ' returned entries, divided by the entry count times
                    ' StatisticsConfiguration.EntryWidth. For example, three entries reporting 2,
                    ' 0 and 4 abandoned with an entry width of 10 give 6 / (3 * 10) = 0.2. The Sum
                    ' result is converted with CDbl before the division.
                    result = CDbl(resultData.Sum(Function(x)
                                                     Return x.Value.OutcomeHistogram.Abandoned(lower, upper)
                                                 End Function)) / CDbl(resultData.Count * StatisticsConfiguration.EntryWidth)
                Else
                    ' A zero for an empty filter is cached like any other rate, so the next call
                    ' with the same key does not query the data again.
                    result = 0
                End If
                ' Two threads that both miss compute the rate independently. AddOrUpdate then
                ' stores whichever finishes last, because the update function ignores the value
                ' already present and returns this call's result. Both results come from the same
                ' data path, so the stored value stays a valid rate for the key.
                AbandonedRateResults.AddOrUpdate(cacheKey, result, Function(key, value) result)
            End If

            Return result
        Catch ex As Exception
            ' The error goes to the trace log and nothing is stored for this key, so the next call
            ' with the same arguments retries the computation.
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception has been caught, because every path inside the Try
        ' returns before this point.
        Return 0
    End Function

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Each MaxAbandonedRate overload forwards to getMaxAbandonedRate with the same filter defaults
    ''' AbandonedRate uses: state Initialized, type Undefined, and Nothing for time stamp, skill and
    ''' language. This first group takes no bounds and passes lower 0 and upper Int32.MaxValue,
    ''' which covers every non-negative bound value.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments at all, every filter is at its default and the bounds span 0 to
    ''' Int32.MaxValue. This gives the same seven arguments as the bounds-only overload called with
    ''' (0, Int32.MaxValue).
    ''' </summary>
    Public Function MaxAbandonedRate() As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp narrows the request; state, type, skill and language all take their
    ''' defaults.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The caller's state is kept and the type is Undefined, the same pairing AbandonedRate uses
    ''' when a state is given without a type.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A type without a state, so the state falls back to Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A skill only, so the enum defaults apply and language is Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and type come from the caller; skill and language stay Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language are supplied with the type defaulted to Undefined, and the full
    ''' bound range is used.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A type and a skill without a state, so the state becomes Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the state is supplied; the state is Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with both enum defaults, matching the previous overload called with
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads without a time stamp start here and pass Nothing in its place, keeping the
    ''' same filter and bound defaults as their timestamped twins.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A state alone, with type Undefined and no skill or language.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A type alone, with the state Initialized. The distinct enum types keep this overload apart
    ''' from the state-only one.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State and type come from the caller, with the full default range.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language are given, with type Undefined.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A type and a skill, with the state at Initialized and language Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType, skill As Struct_Skill) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(conversationType As ConversationType, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Function MaxAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with both enum defaults; the last of the overloads that take no bounds.
    ''' </summary>
    Public Function MaxAbandonedRate(skill As Struct_Skill, language As Struct_Language) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' This group takes only an upper bound, and lower is fixed at 0. MaxAbandonedRate(ts, state,
    ''' type, skill, lang, 30) therefore equals the full overload called with lower 0 and upper 30.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A plain Integer argument binds here rather than to the state or type overloads. Int32 is an
    ''' exact match, while converting an Integer to an enum is a narrowing conversion.
    ''' </summary>
    Public Function MaxAbandonedRate(upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The time stamp and upper bound are supplied; the other filters are defaulted and lower is 0.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and upper bound, with type Undefined and lower 0.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and upper bound, with the state Initialized and lower 0.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type, with no skill or language, and the range running from 0 to the caller's
    ''' upper value.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with an upper bound, with the type left Undefined.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound, with the state Initialized and language Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound, with both enum defaults applied.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The untimestamped upper-bound overloads start here and pass Nothing for the time stamp.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State with an upper bound. MaxAbandonedRate(state, 30) equals MaxAbandonedRate(state) with
    ''' the range cut from Int32.MaxValue down to 30.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type with an upper bound; the state falls back to Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with an upper bound, without skill or language.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with an upper bound, with the type Undefined.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with an upper bound, with the state Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxAbandonedRate(conversationType As ConversationType, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxAbandonedRate(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with an upper bound and both enum defaults; the last of the overloads
    ''' that fix lower at 0.
    ''' </summary>
    Public Function MaxAbandonedRate(skill As Struct_Skill, language As Struct_Language, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Full form: every filter and both bounds come from the caller and no defaults are applied. It
    ''' is the only timestamped overload that reaches every filter with a non-zero lower bound.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Int32, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Bounds only: MaxAbandonedRate(0, 30) gives the same arguments as MaxAbandonedRate(30), and
    ''' MaxAbandonedRate(0, Int32.MaxValue) the same as the parameterless overload.
    ''' </summary>
    Public Function MaxAbandonedRate(lower As Int32, upper As Int32) As Double
        Return getMaxAbandonedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function
    ''' <summary>
    ''' Time stamp with explicit bounds; state, type, skill and language are defaulted.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, lower As Int32, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and explicit bounds, with the type Undefined.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Int32, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and explicit bounds, with the state Initialized.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Int32, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and explicit bounds, with both enum defaults applied and language Nothing.
    ''' </summary>
    Public Function MaxAbandonedRate(timeStamp As TimeStamp, skill As Struct_Skill, lower As Int32, upper As Int32) As Double
        Return getMaxAbandonedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
#End Region


End Class
