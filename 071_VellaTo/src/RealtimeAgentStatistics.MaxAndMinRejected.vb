' Computes the largest rejected count over conversation result entries selected by a filter, and
' caches each result per filter key. The filter is made of a time stamp, agent, conversation type,
' skill, language and a lower/upper bound pair. The shorter MaxRejected and MinRejected overloads
' fill in what they lack and forward to the matching seven-argument form. They use Nothing for
' time stamp, agent, skill and language, and ConversationType.Undefined for the type; MinRejected
' also uses 0 and Integer.MaxValue for absent bounds. The seven-argument MaxRejected first checks
' MaxRejectedResults for the key. On a miss it reads the entries through
' getConversationResultData, takes the largest MaxTotalRejected within the bounds, and stores that
' figure. MaxRejectedResults is shared by all calls on the instance, so a figure computed once is
' returned again for an equal key without rereading the entries.
Imports System.Collections.Concurrent
Imports wellevex.CoreLib.CoreClasses
Imports wellevex.CoreLib.CoreClasses.Conditions
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

Partial Public Class RealtimeAgentStatistics

#Region "Rejected"

#Region "Max"

#Region "Basic Combinations"

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(timeStamp As TimeStamp,
                                conversationType As ConversationType,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Only the time stamp, conversation type and language come from the caller; agent and
        ' skill go in as Nothing. The caller's lower and upper bounds pass through unchanged, as
        ' they do in every MaxRejected overload.
        Return MaxRejected(timeStamp,
                           Nothing,
                           conversationType,
                           Nothing,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(timeStamp As TimeStamp,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' A time-stamped form keyed by skill and language. The conversation type falls back to
        ' ConversationType.Undefined, the value every MaxRejected overload sends when no type is
        ' given.
        Return MaxRejected(timeStamp,
                           Nothing,
                           ConversationType.Undefined,
                           skill,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                conversationType As ConversationType,
                                lower As Integer,
                                upper As Integer) As Integer
        ' From here on, every shorthand MaxRejected sends Nothing as the time stamp. Among the
        ' MaxRejected overloads, only the two above and the seven-argument form can narrow by
        ' time.
        Return MaxRejected(Nothing,
                           agent,
                           conversationType,
                           Nothing,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Agent and skill from the caller; the type becomes ConversationType.Undefined, and
        ' language stays Nothing.
        Return MaxRejected(Nothing,
                           agent,
                           ConversationType.Undefined,
                           skill,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Agent and language from the caller; the type becomes ConversationType.Undefined, and
        ' skill stays Nothing.
        Return MaxRejected(Nothing,
                           agent,
                           ConversationType.Undefined,
                           Nothing,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Agent, skill and language are all set, and only the conversation type is left at
        ' ConversationType.Undefined. For example, one agent, one skill and one language with
        ' bounds 1 and 5 give a key differing from the agent-and-skill form only in its language.
        Return MaxRejected(Nothing,
                           agent,
                           ConversationType.Undefined,
                           skill,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Agent, type and skill are filled in; language is the one filter left at Nothing.
        Return MaxRejected(Nothing,
                           agent,
                           conversationType,
                           skill,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                conversationType As ConversationType,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Agent, type and language are filled in; skill is the one filter left at Nothing.
        Return MaxRejected(Nothing,
                           agent,
                           conversationType,
                           Nothing,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                conversationType As ConversationType,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' The fullest shorthand: every filter except the time stamp comes from the caller.
        Return MaxRejected(Nothing,
                           agent,
                           conversationType,
                           skill,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(conversationType As ConversationType,
                                skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Conversation type with skill, without agent. Both agent and language go in as Nothing.
        Return MaxRejected(Nothing,
                           Nothing,
                           conversationType,
                           skill,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(conversationType As ConversationType,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Conversation type with language, without agent. Both agent and skill go in as Nothing.
        Return MaxRejected(Nothing,
                           Nothing,
                           conversationType,
                           Nothing,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(conversationType As ConversationType,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Type, skill and language without an agent or time stamp.
        Return MaxRejected(Nothing,
                           Nothing,
                           conversationType,
                           skill,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Skill and language only; the type becomes ConversationType.Undefined.
        Return MaxRejected(Nothing,
                           Nothing,
                           ConversationType.Undefined,
                           skill,
                           language,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(agent As Struct_Agent,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Agent alone. Unlike MinRejected, no MaxRejected overload defaults the bounds, so every
        ' caller must state both lower and upper.
        Return MaxRejected(Nothing,
                           agent,
                           ConversationType.Undefined,
                           Nothing,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(conversationType As ConversationType,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Conversation type alone; all four other filters go in as Nothing.
        Return MaxRejected(Nothing,
                           Nothing,
                           conversationType,
                           Nothing,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(skill As Struct_Skill,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Skill alone; the type becomes ConversationType.Undefined.
        Return MaxRejected(Nothing,
                           Nothing,
                           ConversationType.Undefined,
                           skill,
                           Nothing,
                           lower,
                           upper)
    End Function

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Language alone; the type becomes ConversationType.Undefined.
        Return MaxRejected(Nothing,
                           Nothing,
                           ConversationType.Undefined,
                           Nothing,
                           language,
                           lower,
                           upper)
    End Function

#End Region

    ''' <summary>
    ''' Gets the max rejected entries
    ''' </summary>
    Public Function MaxRejected(timeStamp As TimeStamp,
                                agent As Struct_Agent,
                                ConversationType As ConversationType,
                                skill As Struct_Skill,
                                language As Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer
        ' Receives the cached figure when TryGetValue finds the key. Otherwise it is set by one of
        ' the branches below before being stored and returned.
        Dim maxValue As Integer
        ' All seven arguments, bounds included, make up the key. So the same filters with
        ' different bounds are computed and cached separately: for example, bounds 0–10 and 0–20
        ' for one agent give two distinct keys and two stored figures.
        Dim Key As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp,
                                                                    agent,
                                                                    ConversationType,
                                                                    skill,
                                                                    language,
                                                                    lower,
                                                                    upper)

        ' The cache is checked first. A key already in MaxRejectedResults returns its stored
        ' figure without touching the entries, so the figure stays as first computed for as long
        ' as that entry stays in MaxRejectedResults.
        If Not Me.MaxRejectedResults.TryGetValue(Key, maxValue) Then

            ' Each element carries a Value with a ConversationHistogram, which is why the maximum
            ' below reads through x.Value.
            Dim allEntries = Me.getConversationResultData(Key)

            ' LINQ's Max throws on an empty sequence of Integer. This count check therefore routes
            ' a key with no matching entries to the 0 branch instead of an exception.
            If allEntries.Count > 0 Then
                ' The figure taken is each entry's largest rejected count. With counts 3, 7
                ' and 5 the result is 7.
                maxValue = allEntries.Max(Function(x) x.Value.ConversationHistogram.MaxTotalRejected(lower, upper))
            Else
                ' With no entries the result is 0. That cannot be told apart from entries whose
                ' largest rejected count within the bounds is 0, and both are cached the same way.
                maxValue = 0
            End If

            ' The figure is stored so later calls with an equal key skip the computation. The
            ' update function ignores both of its arguments and returns this call's maxValue, so
            ' any value that reached the key after the TryGetValue miss is replaced by this one.
            MaxRejectedResults.AddOrUpdate(Key, maxValue, Function(x, y) maxValue)
        End If

        ' Both paths end here with a single Integer: the cached figure, the newly computed
        ' maximum, or 0.
        Return maxValue
    End Function

#End Region

#Region "Min"

#Region "Basic Combinations"

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected() As Integer
        ' No arguments: every filter is at its default, with the widest bounds, 0 to
        ' Integer.MaxValue. Every MinRejected overload that takes no bound arguments passes this
        ' same pair.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp) As Integer
        ' Time stamp only. Unlike the MaxRejected shorthands, MinRejected overloads let a time
        ' stamp be combined with agent, type, skill and language.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        ' Time stamp with agent; the type becomes ConversationType.Undefined, and skill and
        ' language stay Nothing.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        ' Time stamp with conversation type; agent, skill and language stay Nothing.
        Return MinRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        ' Time stamp with skill; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        ' Time stamp with language; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        ' Time stamp, agent and type; skill and language stay Nothing.
        Return MinRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        ' Time stamp, agent and skill; with no type argument, ConversationType.Undefined is sent.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' Time stamp, agent, skill and language; only the type is left at
        ' ConversationType.Undefined.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        ' Time stamp, agent and language; skill stays Nothing.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        ' Time stamp, agent, type and skill; language is the only filter at Nothing.
        Return MinRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        ' Time stamp, agent, type and language; skill is the only filter at Nothing.
        Return MinRejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        ' Time stamp, type and skill without an agent.
        Return MinRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' Time stamp, type, skill and language; agent is the only filter at Nothing.
        Return MinRejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        ' Time stamp, type and language; agent and skill stay Nothing.
        Return MinRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        ' Time stamp, skill and language; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType) As Integer
        ' This is the first of the untimed forms: the time stamp goes in as Nothing, while agent
        ' and type come from the caller.
        Return MinRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, skill As Struct_Skill) As Integer
        ' Agent and skill without a time stamp; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, language As Struct_Language) As Integer
        ' Agent and language without a time stamp; skill stays Nothing.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Agent, skill and language; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        ' Agent, type and skill; language stays Nothing.
        Return MinRejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        ' Agent, type and language; skill stays Nothing.
        Return MinRejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        ' All filters except the time stamp, with the widest bounds.
        Return MinRejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, skill As Struct_Skill) As Integer
        ' Type and skill only; agent and language stay Nothing.
        Return MinRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, language As Struct_Language) As Integer
        ' Type and language only; agent and skill stay Nothing.
        Return MinRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Type, skill and language; agent stays Nothing.
        Return MinRejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal skill As Struct_Skill, language As Struct_Language) As Integer
        ' Skill and language; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent) As Integer
        ' Agent alone, with bounds 0 to Integer.MaxValue.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType) As Integer
        ' Conversation type alone, with bounds 0 to Integer.MaxValue.
        Return MinRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal skill As Struct_Skill) As Integer
        ' Skill alone, with bounds 0 to Integer.MaxValue.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal language As Struct_Language) As Integer
        ' Language alone, with bounds 0 to Integer.MaxValue.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal upper As Integer) As Integer
        ' The upper-only forms start here. Each fixes lower at 0 and passes the caller's value as
        ' upper, so MinRejected(50) sends bounds 0 and 50. A lower bound above 0 needs
        ' MinRejected(lower, upper), MinRejected(timeStamp, lower, upper) or the seven-argument
        ' form.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        ' Time stamp with an upper bound; lower is 0.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        ' Time stamp, agent and upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        ' Time stamp, type and upper bound; agent, skill and language stay Nothing.
        Return MinRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        ' Time stamp, skill and upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, language and upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        ' Time stamp, agent, type and upper bound.
        Return MinRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        ' Time stamp, agent, skill and upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, agent, skill, language and upper bound; only the type is defaulted.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, agent, language and upper bound; skill stays Nothing.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        ' Time stamp, agent, type, skill and upper bound; language stays Nothing.
        Return MinRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, agent, type, language and upper bound; skill stays Nothing.
        Return MinRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        ' Time stamp, type, skill and upper bound without an agent.
        Return MinRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, type, skill, language and upper bound; agent stays Nothing.
        Return MinRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, type, language and upper bound; agent and skill stay Nothing.
        Return MinRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        ' Time stamp, skill, language and upper bound; the type becomes
        ' ConversationType.Undefined.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        ' Untimed upper-bound forms start here. The time stamp is Nothing, and lower stays 0.
        Return MinRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        ' Agent, skill and upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        ' Agent, language and upper bound; skill stays Nothing.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Agent, skill, language and upper bound; only the type and time stamp are defaulted.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        ' Agent, type, skill and upper bound; language stays Nothing.
        Return MinRejected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        ' Agent, type, language and upper bound; skill stays Nothing.
        Return MinRejected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Every filter except the time stamp, plus an upper bound, with lower fixed at 0.
        Return MinRejected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        ' Type, skill and upper bound; agent and language stay Nothing.
        Return MinRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        ' Type, language and upper bound; agent and skill stay Nothing.
        Return MinRejected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Type, skill, language and upper bound; agent stays Nothing.
        Return MinRejected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        ' Skill, language and upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As Struct_Agent, upper As Integer) As Integer
        ' Agent with an upper bound, so MinRejected(agent, 20) sends bounds 0 and 20.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, upper As Integer) As Integer
        ' Conversation type with an upper bound; all other filters are at their defaults.
        Return MinRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal skill As Struct_Skill, upper As Integer) As Integer
        ' Skill with an upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal language As Struct_Language, upper As Integer) As Integer
        ' Language with an upper bound; the type becomes ConversationType.Undefined.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal lower As Integer, upper As Integer) As Integer
        ' Both bounds come from the caller, and every filter stays at its default. For example,
        ' MinRejected(2, 9) sends 2 and 9 with time stamp, agent, skill and language as Nothing.
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gets the min rejected entries
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' The time stamp plus both bounds; this is the only shorthand that pairs a time filter
        ' with a caller-chosen lower bound.
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#End Region


#End Region

#End Region

End Class
