' Computes on-hold duration statistics for the realtime agent statistics class. Results can be
' filtered by any mix of time stamp, agent, conversation type, skill, language and a lower/upper
' integer range. The minimum is computed here by a seven-argument MinOnHoldDuration that caches
' results in MinOnHoldDurationResults, keyed by a RealtimeAgentConversationStatisticsKey built
' from all seven arguments. On a cache miss it gets the matching entries from
' getConversationResultData and takes the smallest value that each entry's ConversationHistogram
' reports for the range. Every other public overload is a thin wrapper that fills the arguments it
' does not take with Nothing, ConversationType.Undefined, 0 or Integer.MaxValue and forwards to a
' seven-argument overload of the same name.
Imports VellaTo.GeneralDefinitions
Imports System.Reflection.MethodBase
Imports System.ServiceModel
Imports System.Collections.Concurrent
Imports VellaTo.CoreDefinitions
Imports VellaTo.PhoneMode

Partial Public Class RealtimeAgentStatistics

    ' Minimum on hold duration
    Public Function MinOnHoldDuration(ByVal skill As Struct_Skill,
                                      ByVal lower As Integer,
                                      ByVal upper As Integer) As TimeSpan
        ' Skill-only minimum: the caller gives the range, time stamp, agent and language go in as
        ' Nothing, and the conversation type is Undefined. The call goes through the caching
        ' overload below, so it shares its cache with direct calls that pass the same seven
        ' values.
        Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ' Minimum on hold duration
    Public Function MinOnHoldDuration(ByVal language As Struct_Language,
                                      ByVal lower As Integer,
                                      ByVal upper As Integer) As TimeSpan
        ' Language-only minimum, built the same way as the skill wrapper above: the language takes
        ' the skill's place, which is passed as Nothing, and lower and upper are forwarded
        ' unchanged.
        Return MinOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ' Minimum on hold duration
    Public Function MinOnHoldDuration(ByVal timeStamp As TimeStamp,
                                      ByVal agent As Struct_Agent,
                                      ByVal ConversationType As ConversationType,
                                      ByVal skill As Struct_Skill,
                                      ByVal language As Struct_Language,
                                      ByVal lower As Integer,
                                      ByVal upper As Integer) As TimeSpan
        ' result is filled either by TryGetValue on a cache hit or by the computation below. It is
        ' returned the same way in both cases.
        Dim result As TimeSpan

        ' The key is built from all seven arguments, lower and upper included, so the range is
        ' part of what the cache is looked up and stored by, not just the filters.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, TryGetValue writes the stored TimeSpan into result and the whole computation
        ' is skipped. A TimeSpan.Zero stored by an earlier call that found no data also counts as
        ' a hit.
        If MinOnHoldDurationResults.TryGetValue(key, result) = False Then
            ' Value for the given key not yet calculated. Let's do that.
            Dim respectiveData = getConversationResultData(key)

            ' This guard is needed because Enumerable.Min over an empty sequence of a non-nullable
            ' TimeSpan throws InvalidOperationException. Checking Count first turns the empty case
            ' into a zero result instead of an exception.
            If respectiveData.Count > 0 Then
                ' Each entry's histogram is asked for its own minimum for lower and upper, and the
                ' smallest of those wins. For example, two entries reporting 00:00:12 and 00:00:40
                ' give 00:00:12.
                result = respectiveData.Min(Function(x) x.Value.ConversationHistogram.MinOnHoldDuration(lower, upper))
            Else
                ' No matching entries gives zero, and that zero is cached like any computed value.
                ' Callers therefore cannot tell "no data" apart from a real zero minimum, before
                ' or after caching.
                result = TimeSpan.Zero
            End If

            ' AddOrUpdate stores the result for the key. If another caller stored a value for the
            ' same key after this call's TryGetValue, the update function ignores both the key and
            ' the existing value and overwrites it with this call's result. Two callers that both
            ' miss can therefore both compute, and the last one to write keeps its value.
            MinOnHoldDurationResults.AddOrUpdate(key, result, Function(stuff, value) result)
        End If

        ' Returns the cached or newly computed value; it is TimeSpan.Zero when
        ' getConversationResultData found nothing.
        Return result
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration() As TimeSpan
        ' No-argument average: every filter is left empty, passed as Nothing or Undefined, and the
        ' range is the widest the Integer parameters allow, 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp) As TimeSpan
        ' Only the time stamp is given; agent, skill and language are Nothing, the type is
        ' Undefined and the range is 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent) As TimeSpan
        ' Time stamp and agent are forwarded; skill and language are Nothing, the conversation
        ' type is Undefined and the full range is used.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType) As TimeSpan
        ' Time stamp and conversation type are forwarded in their positions; agent, skill and
        ' language are Nothing, and the range is 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Time stamp and skill go to the first and fourth positions; agent and language are
        ' Nothing, and the conversation type is Undefined.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Time stamp and language are forwarded, with language in the fifth position; agent and
        ' skill are Nothing, and the range is the full 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType) As TimeSpan
        ' Time stamp, agent and conversation type are forwarded unchanged; only skill and language
        ' are Nothing, with the default full range.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Time stamp, agent and skill are forwarded; the conversation type position gets Undefined
        ' and language gets Nothing.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Time stamp, agent, skill and language are all forwarded; only the conversation type is
        ' Undefined, and the range stays 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Time stamp, agent and language are forwarded; skill is Nothing and the conversation type
        ' is Undefined.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Time stamp, agent, conversation type and skill are forwarded; language alone is Nothing,
        ' with the full range.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Time stamp, agent, conversation type and language are forwarded; skill alone is Nothing.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Time stamp, conversation type and skill are forwarded; agent and language are Nothing,
        ' with the range 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Everything except the agent and the range is forwarded; agent is Nothing, lower is 0 and
        ' upper is Integer.MaxValue.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Time stamp, conversation type and language are forwarded; agent and skill are Nothing.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Time stamp, skill and language are forwarded; agent is Nothing and the conversation type
        ' is Undefined.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType) As TimeSpan
        ' No time stamp here: the first position gets Nothing, while agent and conversation type
        ' are forwarded, and skill and language are Nothing.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Agent and skill are forwarded without a time stamp; the conversation type is Undefined,
        ' and language is Nothing.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Agent and language are forwarded; time stamp and skill are Nothing, and the conversation
        ' type is Undefined.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Agent, skill and language are forwarded; time stamp is Nothing and the conversation type
        ' is Undefined, with the full range.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Agent, conversation type and skill are forwarded; time stamp and language are Nothing.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Agent, conversation type and language are forwarded; time stamp and skill are Nothing.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' All four non-time filters are forwarded; only the time stamp is Nothing, and the range
        ' is 0 to Integer.MaxValue.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill) As TimeSpan
        ' Conversation type and skill are forwarded; time stamp, agent and language are Nothing.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Conversation type and language are forwarded; time stamp, agent and skill are Nothing.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Conversation type, skill and language are forwarded; time stamp and agent are Nothing.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language) As TimeSpan
        ' Skill and language are forwarded; time stamp and agent are Nothing, and the conversation
        ' type is Undefined.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent) As TimeSpan
        ' Agent alone is forwarded in the second position; all other filters are Nothing or
        ' Undefined, and the range is the full default.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType) As TimeSpan
        ' Conversation type alone is forwarded; time stamp, agent, skill and language are Nothing,
        ' with lower 0 and upper Integer.MaxValue.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal skill As Struct_Skill) As TimeSpan
        ' Skill alone is forwarded in the fourth position; the type is Undefined and the rest are
        ' Nothing.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal language As Struct_Language) As TimeSpan
        ' Language alone is forwarded in the fifth position; the other filters are empty, and the
        ' range is the full default.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal upper As Integer) As TimeSpan
        ' A single Integer argument is the upper bound, and lower is fixed at 0. For example,
        ' AverageOnHoldDuration(30) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0,
        ' 30).
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp plus an upper bound; lower is fixed at 0, and agent, skill and language are
        ' Nothing.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent and upper are forwarded; lower is 0, the conversation type is
        ' Undefined, and skill and language are Nothing.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, conversation type and upper are forwarded; lower is 0, and agent, skill and
        ' language are Nothing.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, skill and upper are forwarded; lower is 0, and agent and language are
        ' Nothing.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, language and upper are forwarded; lower is 0, agent and skill are Nothing,
        ' and the conversation type is Undefined.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, conversation type and upper are forwarded; skill and language are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, skill and upper are forwarded; the conversation type is Undefined,
        ' language is Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Everything but the conversation type and lower is forwarded; the type is Undefined and
        ' lower is 0, so only the top of the range is narrowed.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, language and upper are forwarded; skill is Nothing, the conversation
        ' type is Undefined, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, conversation type, skill and upper are forwarded; language is
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, conversation type, language and upper are forwarded; skill is
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, conversation type, skill and upper are forwarded; agent and language are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, conversation type, skill, language and upper are forwarded; agent is
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, conversation type, language and upper are forwarded; agent and skill are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, skill, language and upper are forwarded; agent is Nothing, the type is
        ' Undefined, and lower is 0.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent, conversation type and upper are forwarded without a time stamp; skill and
        ' language are Nothing, and lower is 0.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent, skill and upper are forwarded; time stamp and language are Nothing, the
        ' conversation type is Undefined, and lower is 0.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent, language and upper are forwarded; time stamp and skill are Nothing, and lower is
        ' 0.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent, skill, language and upper are forwarded; time stamp is Nothing, the conversation
        ' type is Undefined, and lower is 0.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent, conversation type, skill and upper are forwarded; time stamp and language are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent, conversation type, language and upper are forwarded; time stamp and skill are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' All filters but the time stamp are forwarded with upper; the time stamp is Nothing, and
        ' lower is 0.
        Return AverageOnHoldDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Conversation type, skill and upper are forwarded; time stamp, agent and language are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Conversation type, language and upper are forwarded; time stamp, agent and skill are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Conversation type, skill, language and upper are forwarded; time stamp and agent are
        ' Nothing, and lower is 0.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal skill As Struct_Skill,
                                          ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Skill, language and upper are forwarded; time stamp and agent are Nothing, and the
        ' conversation type is Undefined.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal agent As Struct_Agent,
                                          ByVal upper As Integer) As TimeSpan
        ' Agent and upper are forwarded; every other filter is empty, and lower is fixed at 0.
        Return AverageOnHoldDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal conversationType As ConversationType,
                                          ByVal upper As Integer) As TimeSpan
        ' Conversation type and upper are forwarded; the other filters are Nothing, and lower is
        ' 0.
        Return AverageOnHoldDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal skill As Struct_Skill,
                                          ByVal upper As Integer) As TimeSpan
        ' Skill and upper are forwarded; the type is Undefined, the rest are Nothing, and lower is
        ' 0.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal language As Struct_Language,
                                          ByVal upper As Integer) As TimeSpan
        ' Language and upper are forwarded; the type is Undefined, the rest are Nothing, and lower
        ' is 0.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' With two Integer arguments, the first is lower and the second is upper. For example,
        ' (10, 60) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 10, 60), whereas the
        ' one-Integer overload would fix lower at 0.
        Return AverageOnHoldDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp plus an explicit lower and upper; agent, skill and language are Nothing, and
        ' the type is Undefined.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, lower and upper are forwarded; the conversation type is Undefined,
        ' and skill and language are Nothing.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal conversationType As ConversationType,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, conversation type, lower and upper are forwarded; agent, skill and language
        ' are Nothing.
        Return AverageOnHoldDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal skill As Struct_Skill,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, skill, lower and upper are forwarded; agent and language are Nothing, and
        ' the type is Undefined.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal language As Struct_Language,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, language, lower and upper are forwarded; agent and skill are Nothing, and
        ' the type is Undefined.
        Return AverageOnHoldDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal conversationType As ConversationType,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, conversation type and both bounds are forwarded; only skill and
        ' language are Nothing.
        Return AverageOnHoldDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ' Average on hold duration
    Public Function AverageOnHoldDuration(ByVal timeStamp As TimeStamp,
                                          ByVal agent As Struct_Agent,
                                          ByVal skill As Struct_Skill,
                                          ByVal lower As Integer,
                                          ByVal upper As Integer) As TimeSpan
        ' Time stamp, agent, skill and both bounds are forwarded; the conversation type is
        ' Undefined, and language is Nothing.
        Return AverageOnHoldDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
End Class
