' Answers maximum and minimum conversation-duration queries and rejected counts, filtered by time
' stamp, conversation state, conversation type, skill and language. Each public overload only
' fills in defaults and forwards to getMaxDuration, getMinDuration or getRejected, so the
' filtering and aggregation live in those three. The duration helpers build a CacheKey and return
' a value already stored in maxDurationResults or minDurationResults. On a miss they aggregate the
' StateHistogram of each entry returned by getResultData, then store the result under that key.
' The duration overloads default the state to ConversationState.Finalized, the Rejected overloads
' default it to ConversationState.Initialized, and both default the type to
' ConversationType.Undefined.
Imports System.Collections.Concurrent
Imports System.Linq
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Max/Min Duration"

    ''' <summary>
    ''' No MaxDuration overload takes a time stamp, so each one passes Nothing as the first argument
    ''' of getMaxDuration. Its CacheKey and its getResultData query therefore have Nothing in the
    ''' time-stamp slot. This form keeps the caller's state and language, substitutes
    ''' ConversationType.Undefined and passes Nothing for skill.
    ''' </summary>
    Public Function MaxDuration(conversationState As ConversationState,
                            language As Struct_Language) As TimeSpan

        Return getMaxDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, language)

    End Function

    ''' <summary>
    ''' Adds skill to the state-and-language form. Skill becomes part of the CacheKey, so results
    ''' are memoised per skill value, as CacheKey compares them, rather than shared with the
    ''' Nothing-skill query.
    ''' </summary>
    Public Function MaxDuration(conversationState As ConversationState,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMaxDuration(Nothing, conversationState, ConversationType.Undefined, skill, language)

    End Function

    ''' <summary>
    ''' The caller supplies the type here, so Undefined is not substituted. Language goes in as
    ''' Nothing, which makes this the skill-side counterpart of the next overload.
    ''' </summary>
    Public Function MaxDuration(conversationState As ConversationState,
                            conversationType As ConversationType,
                            skill As Struct_Skill) As TimeSpan

        Return getMaxDuration(Nothing, conversationState, conversationType, skill, Nothing)

    End Function

    ''' <summary>
    ''' The state given here is used twice inside getMaxDuration. It selects data through the
    ''' CacheKey, and it is the state whose longest duration each StateHistogram reports.
    ''' </summary>
    Public Function MaxDuration(conversationState As ConversationState,
                            conversationType As ConversationType,
                            language As Struct_Language) As TimeSpan

        Return getMaxDuration(Nothing, conversationState, conversationType, Nothing, language)

    End Function

    ''' <summary>
    ''' From here on, state is not a parameter and ConversationState.Finalized is used, so these
    ''' overloads report maxima for that state only. For example, MaxDuration(t, s) makes the same
    ''' getMaxDuration call as MaxDuration(ConversationState.Finalized, t, s).
    ''' </summary>
    Public Function MaxDuration(conversationType As ConversationType,
                            skill As Struct_Skill) As TimeSpan

        Return getMaxDuration(Nothing, ConversationState.Finalized, conversationType, skill, Nothing)

    End Function

    ''' <summary>
    ''' Finalized state with the caller's type and language; skill goes in as Nothing, which keeps
    ''' this key apart from the skill-filtered forms.
    ''' </summary>
    Public Function MaxDuration(conversationType As ConversationType,
                            language As Struct_Language) As TimeSpan

        Return getMaxDuration(Nothing, ConversationState.Finalized, conversationType, Nothing, language)

    End Function

    ''' <summary>
    ''' Passes three caller filters and Finalized, the fullest MaxDuration query short of choosing
    ''' the state.
    ''' </summary>
    Public Function MaxDuration(conversationType As ConversationType,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMaxDuration(Nothing, ConversationState.Finalized, conversationType, skill, language)

    End Function

    ''' <summary>
    ''' With neither state nor type given, this falls back to Finalized and Undefined. It yields the
    ''' same five arguments as MaxDuration(ConversationState.Finalized, skill, language) through the
    ''' state-skill-language overload.
    ''' </summary>
    Public Function MaxDuration(skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMaxDuration(Nothing, ConversationState.Finalized, ConversationType.Undefined, skill, language)

    End Function

    ''' <summary>
    ''' Shared worker behind every MaxDuration overload. The five arguments form a CacheKey; a
    ''' stored value is returned directly, otherwise the maximum is computed from getResultData and
    ''' stored. Any exception is logged and turned into TimeSpan.Zero, which callers cannot tell
    ''' apart from an empty result. Because a failed computation is not stored, the next call with
    ''' the same key tries again.
    ''' </summary>
    Private Function getMaxDuration(timeStamp As TimeStamp,
                        conversationState As ConversationState,
                        conversationType As ConversationType,
                        skill As Struct_Skill,
                        language As Struct_Language) As TimeSpan

        Try

            ' Set by TryGetValue on a hit or by the computation below on a miss, so both paths
            ' assign it before the Return.
            Dim result As TimeSpan
            ' The same key object selects the data and names the cache entry, so a stored value
            ' always belongs to the query that key describes.
            Dim key As New CacheKey(timeStamp, conversationState, conversationType, skill, language)

            ' On a hit the stored TimeSpan is returned without calling getResultData. A cached
            ' maximum therefore stays as computed even if the underlying data changes later, until
            ' its entry leaves maxDurationResults.
            If Not maxDurationResults.TryGetValue(key, result) Then

                ' Each returned entry exposes a StateHistogram through its Value. If getResultData
                ' returned Nothing, reading Count would throw, and the catch below would turn that
                ' into TimeSpan.Zero.
                Dim resultData = getResultData(key)

                ' Enumerable.Max throws on an empty sequence, so the Count test supplies 0 ticks
                ' instead. Otherwise each histogram's longest duration in the requested state is
                ' read in ticks and the largest wins. For example, entries reporting 90 s, 300 s
                ' and 45 s give 3,000,000,000 ticks, a five-minute TimeSpan.
                Dim maxVal = If(resultData.Count > 0,
                                resultData.Max(Function(x) x.Value.StateHistogram.MaxDuration(conversationState).Ticks),
                                0L)

                ' Aggregating as Long ticks and converting once keeps full TimeSpan precision.
                ' Zero ticks becomes TimeSpan.Zero, so an empty data set is memoised as zero like
                ' any other result.
                result = New TimeSpan(maxVal)
                ' AddOrUpdate tolerates a race: if another thread stored this key meanwhile, the
                ' update delegate replaces that value with this thread's result instead of
                ' failing, so the last writer wins.
                maxDurationResults.AddOrUpdate(key, result, Function(k, v) result)

            End If

            Return result

        Catch ex As Exception

            ' Errors from getResultData, a histogram or the cache are logged here and swallowed,
            ' so a failing query yields the fallback below instead of an exception.
            GeneralTrace.Trace.Error(ex)

        End Try

        ' Reached only through the catch. It returns the same value an empty data set produces.
        Return TimeSpan.Zero

    End Function

    ''' <summary>
    ''' Full form with every filter explicit; every other MinDuration overload ends in the same
    ''' getMinDuration call with defaults filled in. Unlike MaxDuration, this group has time-stamp
    ''' overloads, which put the time stamp into both the CacheKey and the getResultData query.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                        conversationState As ConversationState,
                        conversationType As ConversationType,
                        skill As Struct_Skill,
                        language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, conversationType, skill, language)

    End Function

    ''' <summary>
    ''' With no arguments the query is Finalized state and Undefined type, with Nothing for time
    ''' stamp, skill and language. It is the broadest default combination in this group.
    ''' </summary>
    Public Function MinDuration() As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Every time-stamp overload without a state parameter uses ConversationState.Finalized, the
    ''' same default as the overloads without a time stamp.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, ConversationType.Undefined, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' The caller's state selects the entries and is also the state whose shortest duration each
    ''' StateHistogram reports.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Type comes from the caller and state falls back to Finalized, so a non-Finalized minimum for
    ''' one type needs the state-and-type overload.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationType As ConversationType) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, conversationType, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Skill is the only filter besides the time stamp; type is Undefined and language Nothing in
    ''' the key.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)

    End Function

    ''' <summary>
    ''' Language counterpart of the preceding overload, keyed with Nothing for skill.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, ConversationType.Undefined, Nothing, language)

    End Function

    ''' <summary>
    ''' Caller's state and type with no skill or language filter; the minimum is read for the given
    ''' state, not Finalized.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState,
                            conversationType As ConversationType) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, conversationType, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Like the state-and-type form, but skill replaces type and Undefined is substituted for the
    ''' type.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing)

    End Function

    ''' <summary>
    ''' Like the state-and-type form, but language replaces type and Undefined is substituted for
    ''' the type.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, ConversationType.Undefined, Nothing, language)

    End Function

    ''' <summary>
    ''' There is no type parameter here, so ConversationType.Undefined is substituted. This differs
    ''' from the five-argument form only when the caller wanted a specific type.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, ConversationType.Undefined, skill, language)

    End Function

    ''' <summary>
    ''' Fills every slot but language, which goes into the key as Nothing.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState,
                            conversationType As ConversationType,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, conversationType, skill, Nothing)

    End Function

    ''' <summary>
    ''' Fills every slot but skill, which goes into the key as Nothing.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationState As ConversationState,
                            conversationType As ConversationType,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, conversationState, conversationType, Nothing, language)

    End Function

    ''' <summary>
    ''' Finalized is chosen for the state, and the caller's time stamp, type and skill are kept.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationType As ConversationType,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, conversationType, skill, Nothing)

    End Function

    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationType As ConversationType,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, conversationType, Nothing, language)

    End Function

    ''' <summary>
    ''' Four caller filters with Finalized; apart from the state, this builds the same key as the
    ''' full five-argument overload.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            conversationType As ConversationType,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, conversationType, skill, language)

    End Function

    ''' <summary>
    ''' Time stamp, skill and language with Finalized and Undefined; the two fixed slots match the
    ''' no-argument defaults.
    ''' </summary>
    Public Function MinDuration(timeStamp As TimeStamp,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(timeStamp, ConversationState.Finalized, ConversationType.Undefined, skill, language)

    End Function

    ''' <summary>
    ''' First of the overloads without a time stamp: Nothing goes into the CacheKey's time-stamp
    ''' slot, so this entry is keyed with Nothing in that slot.
    ''' </summary>
    Public Function MinDuration(conversationState As ConversationState,
                            conversationType As ConversationType,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, conversationState, conversationType, skill, language)

    End Function

    ''' <summary>
    ''' Gives the same five getMinDuration arguments as the time-stamp-and-state overload would with
    ''' Nothing as the time stamp.
    ''' </summary>
    Public Function MinDuration(conversationState As ConversationState) As TimeSpan

        Return getMinDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Finalized state with the caller's type. MinDuration(ConversationType.Undefined) therefore
    ''' builds the same key as MinDuration().
    ''' </summary>
    Public Function MinDuration(conversationType As ConversationType) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, conversationType, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Only skill varies from the defaults, so its key differs from that of MinDuration() in that
    ''' slot alone.
    ''' </summary>
    Public Function MinDuration(skill As Struct_Skill) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, ConversationType.Undefined, skill, Nothing)

    End Function

    ''' <summary>
    ''' Only language varies from the defaults; everything else matches MinDuration().
    ''' </summary>
    Public Function MinDuration(language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, ConversationType.Undefined, Nothing, language)

    End Function

    ''' <summary>
    ''' Caller's state and type without a time stamp. Entries are chosen by the state, and their
    ''' minimum is read for it.
    ''' </summary>
    Public Function MinDuration(conversationState As ConversationState,
                            conversationType As ConversationType) As TimeSpan

        Return getMinDuration(Nothing, conversationState, conversationType, Nothing, Nothing)

    End Function

    Public Function MinDuration(conversationState As ConversationState,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(Nothing, conversationState, ConversationType.Undefined, skill, Nothing)

    End Function

    Public Function MinDuration(conversationState As ConversationState,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, conversationState, ConversationType.Undefined, Nothing, language)

    End Function

    ''' <summary>
    ''' State, skill and language with Undefined type. This is the same call the four-argument
    ''' state-type-skill-language overload makes when given ConversationType.Undefined.
    ''' </summary>
    Public Function MinDuration(conversationState As ConversationState,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, conversationState, ConversationType.Undefined, skill, language)

    End Function

    Public Function MinDuration(conversationState As ConversationState,
                            conversationType As ConversationType,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(Nothing, conversationState, conversationType, skill, Nothing)

    End Function

    Public Function MinDuration(conversationState As ConversationState,
                            conversationType As ConversationType,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, conversationState, conversationType, Nothing, language)

    End Function

    ''' <summary>
    ''' State defaults to Finalized here, as in the remaining overloads of this group.
    ''' </summary>
    Public Function MinDuration(conversationType As ConversationType,
                            skill As Struct_Skill) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, conversationType, skill, Nothing)

    End Function

    Public Function MinDuration(conversationType As ConversationType,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, conversationType, Nothing, language)

    End Function

    Public Function MinDuration(conversationType As ConversationType,
                            skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, conversationType, skill, language)

    End Function

    ''' <summary>
    ''' Finalized and Undefined with the caller's skill and language, mirroring MaxDuration(skill,
    ''' language).
    ''' </summary>
    Public Function MinDuration(skill As Struct_Skill,
                            language As Struct_Language) As TimeSpan

        Return getMinDuration(Nothing, ConversationState.Finalized, ConversationType.Undefined, skill, language)

    End Function

    ''' <summary>
    ''' Mirror of getMaxDuration, using minDurationResults and Min: build the key, look it up,
    ''' aggregate on a miss, store the result, and return TimeSpan.Zero on any exception. The two
    ''' caches are separate dictionaries keyed by the same CacheKey shape. So the minimum and
    ''' maximum for one filter are memoised independently, and either can be stored while the other
    ''' is not.
    ''' </summary>
    Private Function getMinDuration(timeStamp As TimeStamp,
                        conversationState As ConversationState,
                        conversationType As ConversationType,
                        skill As Struct_Skill,
                        language As Struct_Language) As TimeSpan

        Try

            Dim result As TimeSpan
            Dim key As New CacheKey(timeStamp, conversationState, conversationType, skill, language)

            ' A hit returns the stored minimum without calling getResultData, so it reflects the
            ' data as it was when first computed.
            If Not minDurationResults.TryGetValue(key, result) Then

                Dim resultData = getResultData(key)

                ' Takes the smallest of the per-entry minimums. For example, entries reporting 12
                ' s, 4 s and 30 s give 40,000,000 ticks, a four-second TimeSpan. Min would throw
                ' on an empty sequence, so 0 ticks is used instead, and an empty query reports
                ' TimeSpan.Zero.
                Dim minVal = If(resultData.Count > 0,
                                resultData.Min(Function(x) x.Value.StateHistogram.MinDuration(conversationState).Ticks),
                                0L)

                result = New TimeSpan(minVal)
                ' Stored even when zero, so a repeat call with this key returns from the cache.
                ' Two threads missing at once both compute, and the later AddOrUpdate leaves its
                ' value.
                minDurationResults.AddOrUpdate(key, result, Function(k, v) result)

            End If

            Return result

        Catch ex As Exception

            ' Logged and swallowed like the max path; the caller receives the zero below.
            GeneralTrace.Trace.Error(ex)

        End Try

        ' Reached only after an exception, with the same value an empty data set gives.
        Return TimeSpan.Zero

    End Function

#End Region

#Region "Rejected"

    ''' <summary>
    ''' The Rejected overloads come in two sets. Those without an upper parameter pass 0 and
    ''' Integer.MaxValue as the last two getRejected arguments; those with one pass 0 and the
    ''' caller's upper. These overloads only choose getRejected's arguments; the count itself comes
    ''' from getRejected.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The default state here is ConversationState.Initialized, not the Finalized used by the
    ''' duration overloads, so Rejected() and MinDuration() query different states. Pass a state
    ''' explicitly to line them up.
    ''' </summary>
    Public Function Rejected() As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time-stamp overloads without a state parameter also default to Initialized, with Undefined
    ''' type and Nothing for skill and language.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' The caller's state replaces the Initialized default; everything else matches the
    ''' time-stamp-only form.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                        conversationState As ConversationState) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type is taken from the caller and state stays Initialized, so this cannot ask about another
    ''' state.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                        conversationType As ConversationType) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                        skill As Struct_Skill) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                        language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Caller's state and type with Nothing for skill and language, and the full 0 to
    ''' Integer.MaxValue pair.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                         conversationState As ConversationState,
                         conversationType As ConversationType) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                         conversationState As ConversationState,
                         skill As Struct_Skill) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                         conversationState As ConversationState,
                         language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Everything except the type is given; Undefined fills the type slot.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                         conversationState As ConversationState,
                         skill As Struct_Skill,
                         language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                         conversationState As ConversationState,
                         conversationType As ConversationType,
                         skill As Struct_Skill) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                         conversationState As ConversationState,
                         conversationType As ConversationType,
                         language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State is no longer a parameter from here, so Initialized is filled in next to the caller's
    ''' type.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                        conversationType As ConversationType,
                        skill As Struct_Skill) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                        conversationType As ConversationType,
                        language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                        conversationType As ConversationType,
                        skill As Struct_Skill,
                        language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Time stamp, skill and language with both fixed defaults, Initialized and Undefined.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                        skill As Struct_Skill,
                        language As Struct_Language) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' First of the overloads without a time stamp: Nothing is passed in that slot, followed by the
    ''' caller's four filters.
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState,
                         conversationType As ConversationType,
                         skill As Struct_Skill,
                         language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           conversationState, conversationType,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' With ConversationState.Initialized this makes exactly the same getRejected call as
    ''' Rejected(), because both leave every other filter at its default.
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState) As Integer

        Return getRejected(Nothing,
                           conversationState, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Type only. ConversationType.Undefined here reproduces Rejected().
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, conversationType,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(skill As Struct_Skill) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' State and type from the caller without a time stamp; skill and language go in as Nothing.
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState,
                         conversationType As ConversationType) As Integer

        Return getRejected(Nothing,
                           conversationState, conversationType,
                           Nothing, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(conversationState As ConversationState,
                         skill As Struct_Skill) As Integer

        Return getRejected(Nothing,
                           conversationState, ConversationType.Undefined,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(conversationState As ConversationState,
                         language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           conversationState, ConversationType.Undefined,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(conversationState As ConversationState,
                         skill As Struct_Skill,
                         language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           conversationState, ConversationType.Undefined,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Three caller filters; language is the only slot left as Nothing besides the time stamp.
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState,
                         conversationType As ConversationType,
                         skill As Struct_Skill) As Integer

        Return getRejected(Nothing,
                           conversationState, conversationType,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(conversationState As ConversationState,
                         conversationType As ConversationType,
                         language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           conversationState, conversationType,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Initialized is substituted again because state is absent.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType,
                        skill As Struct_Skill) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, conversationType,
                           skill, Nothing,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(conversationType As ConversationType,
                        language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, conversationType,
                           Nothing, language,
                           0, Integer.MaxValue)

    End Function

    Public Function Rejected(conversationType As ConversationType,
                        skill As Struct_Skill,
                        language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, conversationType,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Skill and language with Initialized and Undefined, the no-time-stamp counterpart of the
    ''' time-stamp-skill-language form.
    ''' </summary>
    Public Function Rejected(skill As Struct_Skill,
                        language As Struct_Language) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, language,
                           0, Integer.MaxValue)

    End Function

    ''' <summary>
    ''' Start of the upper set. Each overload repeats a filter combination from above and replaces
    ''' Integer.MaxValue with the caller's upper, while the argument before it stays 0. For example,
    ''' Rejected(t, s, ty, sk, lg, Integer.MaxValue) makes the same call as Rejected(t, s, ty, sk,
    ''' lg).
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           skill, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Matches Rejected() except for the final argument; passing Integer.MaxValue gives the
    ''' identical call.
    ''' </summary>
    Public Function Rejected(upper As Integer) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, upper)

    End Function

    ''' <summary>
    ''' Time stamp plus upper, with Initialized as the state just as in the time-stamp-only
    ''' overload.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, upper)

    End Function

    ''' <summary>
    ''' Caller's state replaces Initialized; only the final argument separates this from the
    ''' two-argument time-stamp-and-state form.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, upper)

    End Function

    ''' <summary>
    ''' State stays Initialized, so only the type and the final argument differ from
    ''' Rejected(timeStamp, upper).
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           Nothing, Nothing,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             skill As Struct_Skill,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, Nothing,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Time stamp, state and type with the caller's upper; skill and language are Nothing.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           Nothing, Nothing,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             skill As Struct_Skill,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           skill, Nothing,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           Nothing, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Every filter except the type, which becomes Undefined, plus the caller's upper.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, ConversationType.Undefined,
                           skill, language,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           skill, Nothing,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationState As ConversationState,
                             conversationType As ConversationType,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           conversationState, conversationType,
                           Nothing, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Initialized state with the caller's type and skill; language goes in as Nothing.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           skill, Nothing,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           Nothing, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Four caller filters with Initialized; only the state slot and the upper distinguish this
    ''' from the full six-argument overload.
    ''' </summary>
    Public Function Rejected(timeStamp As TimeStamp,
                             conversationType As ConversationType,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, conversationType,
                           skill, language,
                           0, upper)

    End Function

    Public Function Rejected(timeStamp As TimeStamp,
                             skill As Struct_Skill,
                             language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(timeStamp,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' No time stamp: Nothing fills that slot, and the caller's four filters and upper follow.
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState,
                         conversationType As ConversationType,
                         skill As Struct_Skill,
                         language As Struct_Language,
                         upper As Integer) As Integer

        Return getRejected(Nothing,
                           conversationState, conversationType,
                           skill, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Rejected(ConversationState.Initialized, upper) makes the same call as Rejected(upper), since
    ''' Initialized is that overload's default.
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState,
                             upper As Integer) As Integer

        Return getRejected(Nothing,
                           conversationState, ConversationType.Undefined,
                           Nothing, Nothing,
                           0, upper)

    End Function

    ''' <summary>
    ''' Type and upper only; state stays Initialized.
    ''' </summary>
    Public Function Rejected(conversationType As ConversationType,
                             upper As Integer) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, conversationType,
                           Nothing, Nothing,
                           0, upper)

    End Function

    ''' <summary>
    ''' Skill and upper only; Nothing goes to the time stamp and language slots.
    ''' </summary>
    Public Function Rejected(skill As Struct_Skill,
                             upper As Integer) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           skill, Nothing,
                           0, upper)

    End Function

    ''' <summary>
    ''' Language and upper only; Nothing goes to the time stamp and skill slots.
    ''' </summary>
    Public Function Rejected(language As Struct_Language,
                             upper As Integer) As Integer

        Return getRejected(Nothing,
                           ConversationState.Initialized, ConversationType.Undefined,
                           Nothing, language,
                           0, upper)

    End Function

    ''' <summary>
    ''' Caller's state and type with upper and no time stamp; passing Integer.MaxValue gives the
    ''' same call as Rejected(conversationState, conversationType).
    ''' </summary>
    Public Function Rejected(conversationState As ConversationState,
                         conversationType As ConversationType,
                         upper As Integer) As Integer

        Return getRejected(Nothing,
                           conversationState, conversationType,
                           Nothing, Nothing,
                           0, upper)

    End Function

#End Region

End Class
