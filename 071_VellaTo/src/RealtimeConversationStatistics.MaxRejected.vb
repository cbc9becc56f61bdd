' Computes, for a set of optional filters (time stamp, conversation state, conversation type,
' skill, language) and a lower/upper bound pair, the largest value that
' OutcomeHistogram.Rejected(lower, upper) returns across the matching statistics entries. Each
' public MaxRejected overload fills in defaults for the arguments it lacks and forwards to
' getMaxRejected. getMaxRejected wraps all seven arguments in a CacheKeyWithBounds and returns the
' value held in MaxRejectedResults for that key; on a miss it asks getResultData for the matching
' entries, takes the maximum and stores it. The MinRejected overloads forward in the same way to
' getMinRejected, with lower fixed at 0 and upper either given by the caller or Integer.MaxValue.
' MaxRejectedResults is shared by every MaxRejected call: once a key has a stored value, later
' calls with an equal key read it instead of scanning again.
Imports VellaTo.GeneralEnums
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "MaxRejected"

#Region "Public"

    ''' <summary>
    ''' No lower bound is taken here, so lower is 0; timeStamp is Nothing and the state is
    ''' ConversationState.Initialized. MaxRejected(type, lang, 10) therefore builds its key from the
    ''' same arguments as the full overload called with (Nothing, Initialized, type, Nothing, lang,
    ''' 0, 10), and the two share one cached result.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Same defaults as the overload above (Nothing time stamp, Initialized state, lower 0), with
    ''' the skill also passed through to the key and to getResultData.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type is omitted and sent as ConversationType.Undefined, alongside the other
    ''' defaults for time stamp, state and lower bound.
    ''' </summary>
    Public Function MaxRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Passes every argument through unchanged. Each other MaxRejected overload forwards the same
    ''' arguments this one would receive if the caller supplied Nothing for timeStamp, skill or
    ''' language, ConversationState.Initialized for the state, ConversationType.Undefined for the
    ''' type, or 0 for lower.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the bounds vary. Every filter takes its default, so the result is the maximum over
    ''' whatever getResultData returns for an all-default key with these bounds.
    ''' </summary>
    Public Function MaxRejected(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here through the overload taking (timeStamp, skill, language, lower, upper), each
    ''' overload takes a time stamp. Filters that are not given are sent with the same defaults as
    ''' in the full overload.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationState.Initialized here gives the same arguments as the (timeStamp,
    ''' lower, upper) overload, so both read and write the same MaxRejectedResults entry.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State and type are both passed; skill and language are sent as Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type is the only filter left out, and it goes to getMaxRejected as
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the only MaxRejected overload that takes state, type, skill and language together
    ''' without a time stamp. timeStamp is sent as Nothing, which makes the call identical to the
    ''' full overload given Nothing for it.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here to the end of the public MaxRejected group, no overload takes a time stamp, and
    ''' each sends Nothing for it. Omitted state, type, skill and language get the same defaults as
    ''' in the overloads above.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type plus explicit bounds. With lower = 0 this forwards exactly what the (type,
    ''' upper) pattern above would, so the cached values coincide.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both skill and language are passed, while conversation type stays Undefined and time stamp
    ''' stays Nothing.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With lower = 0 this forwards the same arguments as the (conversationType, skill, language,
    ''' upper) overload at the top of the group.
    ''' </summary>
    Public Function MaxRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With lower = 0 this matches the (skill, language, upper) overload, so both hit the same
    ''' cache entry.
    ''' </summary>
    Public Function MaxRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return getMaxRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#Region "Private"

    ''' <summary>
    ''' Every public MaxRejected call does its work here. The return value is 0 both when no entry
    ''' matches and when any step throws, and only the thrown case is logged. lower and upper are
    ''' used twice: they go into the key, so different bounds over the same filters are cached
    ''' separately, and they are passed to each histogram's Rejected call.
    ''' </summary>
    Private Function getMaxRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

        Try
            Dim result As Integer
            Dim key As CacheKeyWithBounds
            Dim entries As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry))
            ' This value is returned, and cached, when getResultData yields no entries for the
            ' key.
            Const defaultValue = 0

            result = 0
            ' All seven arguments go into the key. For example, bounds (0, 10) and (0, 20) with
            ' identical filters produce distinct entries in MaxRejectedResults.
            key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue leaves the stored value in result and the scan is skipped. On
            ' a miss it sets result to the Integer default, and the branch below replaces that
            ' value.
            If Not MaxRejectedResults.TryGetValue(key, result) Then
                ' getResultData receives the whole key, bounds included, and supplies the entries
                ' whose histograms are read.
                entries = getResultData(key)
                ' Max over an empty sequence of Integer throws InvalidOperationException, so the
                ' empty case is routed to defaultValue here. Without this check, an empty match
                ' would land in the Catch, be logged as an error and not be cached.
                If entries.Count > 0 Then
                    ' Each matching entry contributes its OutcomeHistogram.Rejected(lower, upper)
                    ' value. For example, if three entries give 4, 9 and 2 for the requested
                    ' bounds, result is 9.
                    result = entries.Max(Function(entry) entry.Value.OutcomeHistogram.Rejected(lower, upper))
                Else
                    ' An empty match is stored as 0 just like a computed maximum, so later calls
                    ' with an equal key also skip getResultData.
                    result = defaultValue
                End If
                ' The update delegate ignores the existing value and returns result. If another
                ' caller stored a value for the same key between TryGetValue and this line, this
                ' call's value replaces it.
                MaxRejectedResults.AddOrUpdate(key, result, Function(k, v) result)
            End If

            ' The return value is either the cached value or the value just stored, never a
            ' partially computed one.
            Return result
        Catch ex As Exception
            ' Failures from building the key, getResultData, the histograms or the cache are
            ' logged and swallowed. Nothing is stored for the key, so the next call with an equal
            ' key tries again.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' This line is reached only after an exception, and it returns the same value as the
        ' empty-match default.
        Return 0
    End Function

#End Region

#End Region

#Region "MinRejected"

#Region "Public"

    ''' <summary>
    ''' No MinRejected overload accepts a lower bound, so lower is always 0. The overloads in this
    ''' first group take no upper bound either and search with upper = Integer.MaxValue. This
    ''' overload passes every filter through.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, every filter takes its default: Nothing for timeStamp, skill and
    ''' language, Initialized for the state, and Undefined for the type. The bounds run from 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinRejected() As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The time stamp is the only filter supplied; everything else matches the parameterless
    ''' overload.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, state and type are passed, while skill and language go as Nothing.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type is the only filter omitted here and is sent as ConversationType.Undefined.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload in this group that takes a time stamp.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here to the end of this group, overloads omit the time stamp and send Nothing for it.
    ''' This one forwards every other filter.
    ''' </summary>
    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' When conversationState is ConversationState.Initialized, this forwards exactly the same
    ''' arguments as MinRejected().
    ''' </summary>
    Public Function MinRejected(ByVal conversationState As ConversationState) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' When conversationType is ConversationType.Undefined, this forwards the same arguments as
    ''' MinRejected().
    ''' </summary>
    Public Function MinRejected(ByVal conversationType As ConversationType) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type are passed, while skill and language are Nothing and the bounds are 0 to
    ''' Integer.MaxValue.
    ''' </summary>
    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the last overload without an upper bound; skill and language are passed and every
    ''' other filter takes its default.
    ''' </summary>
    Public Function MinRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#Region "Upper"

    ''' <summary>
    ''' Each filter combination in the group above has a counterpart in this group, which replaces
    ''' Integer.MaxValue with the caller's upper while keeping lower at 0. For example,
    ''' MinRejected(x, Integer.MaxValue) forwards the same arguments as MinRejected(x). This
    ''' overload passes every filter through.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' With upper = 5, this forwards (Nothing, Initialized, Undefined, Nothing, Nothing, 0, 5) to
    ''' getMinRejected.
    ''' </summary>
    Public Function MinRejected(ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and upper bound are passed, and all other filters take their defaults.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type is the only filter left out and is sent as ConversationType.Undefined,
    ''' with bounds 0 to upper.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last overload in this group that takes a time stamp.
    ''' </summary>
    Public Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the end of this group, no time stamp is taken and Nothing is sent in its place.
    ''' This overload forwards every other filter with bounds 0 to upper.
    ''' </summary>
    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' When conversationState is Initialized, this forwards the same arguments as
    ''' MinRejected(upper).
    ''' </summary>
    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type are passed, with skill and language sent as Nothing.
    ''' </summary>
    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the last MinRejected overload. Skill, language and upper are passed, with lower 0
    ''' and the remaining filters at their defaults.
    ''' </summary>
    Public Function MinRejected(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return getMinRejected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#End Region

#Region "Private"

#End Region

#End Region

End Class
