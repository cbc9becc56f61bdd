' Answers queries about connected-outcome figures for conversations, filtered by any mix of time
' stamp, conversation state, conversation type, skill and language. Each public MinConnected and
' ConnectedRate overload does no work of its own. It fills the filters it omits with fixed
' defaults: Nothing for time stamp, skill and language, ConversationState.Initialized for the
' state and ConversationType.Undefined for the type. ConnectedRate overloads also fill the bounds
' 0 and Integer.MaxValue when they are omitted. The overload then forwards to getMinConnected or
' getConnectedRate. getMinConnected builds a CacheKeyWithBounds from all seven inputs and serves
' repeat queries from the shared MinConnectedResults cache. Otherwise it takes the smallest
' Connected(lower, upper) value over the entries getResultData returns for that key.
Imports System.Collections.Concurrent
Imports System.Linq.Expressions
Imports VellaTo.Logging
Imports VellaTo.GeneralEnums

Partial Public Class RealtimeConversationStatistics


    ''' <summary>
    ''' This is the only MinConnected overload that forwards a time stamp. It still filters on
    ''' ConversationState.Initialized and ConversationType.Undefined, the same values the other
    ''' overloads pass when no state or type is given.
    ''' </summary>
    Public Function MinConnected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Passes Nothing as the time stamp, so neither the cache key nor the data lookup carries a
    ''' time filter. Every MinConnected overload below does the same.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With only a state given, skill and language become Nothing, which gives each its type's
    ''' default value, and the type becomes ConversationType.Undefined.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' ConversationState.Initialized stands in for an omitted state. So
    ''' MinConnected(ConversationState.Initialized, conversationType, lower, upper) forwards exactly
    ''' the same arguments as this overload and ends up under the same key.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Worked call: MinConnected(skill, 5, 10) forwards (Nothing, Initialized, Undefined, skill,
    ''' Nothing, 5, 10). The bounds pass through unchanged into both the cache key and the Connected
    ''' call.
    ''' </summary>
    Public Function MinConnected(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Here the skill slot is Nothing, so the key differs from the skill-plus-language overload
    ''' even when the language argument is the same.
    ''' </summary>
    Public Function MinConnected(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' When conversationState is Initialized this matches MinConnected(conversationType, lower,
    ''' upper), and when conversationType is Undefined it matches MinConnected(conversationState,
    ''' lower, upper), because those are the defaults.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The type slot is fixed at Undefined and the language slot at Nothing. Only the state, skill
    ''' and bounds come from the caller.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirrors the state-plus-skill overload with the language in place of the skill. Skill is
    ''' Nothing and type is Undefined.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' An explicit state with skill and language. The type is always Undefined here, so a chosen
    ''' type can only be added through the two-filter and three-filter type overloads.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and skill from the caller, language Nothing. Passing Initialized and Undefined
    ''' reduces this to MinConnected(skill, lower, upper).
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State, type and language from the caller, skill Nothing.
    ''' </summary>
    Public Function MinConnected(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type and skill with the state defaulted to Initialized. MinConnected(Initialized, type,
    ''' skill, lower, upper) forwards the same arguments.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type and language with the state defaulted to Initialized and skill Nothing.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language. Only the time stamp and state take defaults here.
    ''' </summary>
    Public Function MinConnected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language only. State and type take their default values Initialized and Undefined.
    ''' </summary>
    Public Function MinConnected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMinConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Shared worker for all MinConnected overloads. It returns a stored value for a key seen
    ''' before; otherwise it computes the minimum from getResultData, stores it and returns it. A
    ''' failure is logged and yields 0 without storing anything.
    ''' </summary>
    Private Function getMinConnected(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        Try

            Dim resMinConnected As Integer

            ' The key is built from all seven inputs, bounds included. Calls with identical
            ' filters but different lower or upper values therefore produce different keys.
            Dim key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' On a hit, TryGetValue sets resMinConnected to the stored value and getResultData is
            ' never called. On a miss, two threads asking for the same key at once may both run
            ' the computation below.
            If Not MinConnectedResults.TryGetValue(key, resMinConnected) Then
                ' getResultData is handed the same key used for caching, so the filters and bounds
                ' that select the data are exactly those the cached result is stored under.
                Dim resultData = getResultData(key)
                ' Enumerable.Min over an empty sequence of Integer throws
                ' InvalidOperationException. The empty case is therefore handled here instead of
                ' falling into the Catch block.
                If resultData.Count > 0 Then
                    ' Each entry's OutcomeHistogram is asked for Connected(lower, upper) and the
                    ' smallest answer is kept. For example, three entries answering 4, 2 and 7
                    ' give 2, and a single entry answering 9 gives 9.
                    resMinConnected = resultData.Min(Function(x) x.Value.OutcomeHistogram.Connected(lower, upper))
                Else
                    ' This 0 is stored in the cache like any other result. A repeat call with the
                    ' same key gets it back from the cache without consulting getResultData again.
                    resMinConnected = 0
                End If
                ' If another thread stored a value for the key between the TryGetValue and this
                ' line, the update delegate overwrites it with this thread's result. The last
                ' writer's value is what later callers see.
                MinConnectedResults.AddOrUpdate(key, resMinConnected, Function(k, v) resMinConnected)
            End If

            ' Both the cached path and the freshly computed path return from here, inside the Try
            ' block.
            Return resMinConnected

        Catch ex As Exception
            ' Errors from building the key, from getResultData, from the histogram or from the
            ' cache are logged and swallowed. A caller cannot tell a failure apart from a genuine
            ' minimum of 0.
            GeneralTrace.Trace.Error(ex)
        End Try

        ' Reached only after an exception, because every normal path returns inside the Try block.
        Return 0

    End Function


    ''' <summary>
    ''' All ConnectedRate overloads forward to getConnectedRate with the same seven-argument order
    ''' that getMinConnected uses. Overloads without bounds pass lower 0 and upper Integer.MaxValue,
    ''' the full non-negative Integer range.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The parameterless form uses every default. It is the same call as getConnectedRate(Nothing,
    ''' Initialized, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function ConnectedRate() As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Unlike MinConnected, ConnectedRate has a time-stamped overload for each filter combination.
    ''' This one keeps every other filter at its default.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passing ConversationState.Initialized here makes the same call as ConnectedRate(timeStamp),
    ''' because Initialized is also the value used when no state is given.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here makes the same call as ConnectedRate(timeStamp), for
    ''' the same reason as the state overload above.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus skill. Language is Nothing, state Initialized, type Undefined.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus language. Skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp with both state and type. Skill and language are Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The type slot is fixed at Undefined while the state and skill come from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same shape as the state-plus-skill overload, with the language in the skill's place.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language together. As in MinConnected, the type is always Undefined in this
    ''' combination.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except language comes from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except skill comes from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The state defaults to Initialized. Type and skill come from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The state defaults to Initialized. Type and language come from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the state takes its default. Passing Initialized to the five-filter overload gives the
    ''' same call.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language with the time stamp. State and type take their defaults.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the unbounded overloads drop the time stamp and pass Nothing in its place,
    ''' mirroring the time-stamped set above.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationState argument binds here rather than to ConnectedRate(upper As Integer). In
    ''' VB overload resolution an exact type match beats the widening conversion from an enum to its
    ''' underlying Integer type.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Likewise, a ConversationType argument binds here rather than to the Integer upper-bound
    ''' overload.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill alone. The Nothing time stamp and default state and type make this the skill-only
    ''' figure.
    ''' </summary>
    Public Function ConnectedRate(skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone, with every other filter at its default.
    ''' </summary>
    Public Function ConnectedRate(language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and type only. Skill and language are Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and skill. Type is Undefined.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State and language. Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, skill and language without a time stamp. Type is Undefined.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and skill. Language is Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' State, type and language. Skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill. State is Initialized.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language. State is Initialized.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language. Only the time stamp and state take defaults.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language. State and type take their defaults.
    ''' </summary>
    Public Function ConnectedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Starts the upper-only group. Lower is fixed at 0 and the caller sets only upper, while the
    ''' filter combinations repeat those of the unbounded overloads.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument such as 30 binds here, not to a ConversationState or ConversationType
    ''' overload. ConnectedRate(30) therefore means bounds 0 to 30 with every filter at its default.
    ''' </summary>
    Public Function ConnectedRate(upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Worked call: ConnectedRate(timeStamp, 50) runs getConnectedRate(timeStamp, Initialized,
    ''' Undefined, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Passing Integer.MaxValue as upper gives exactly the same call as ConnectedRate(timeStamp,
    ''' conversationState).
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and upper bound. The state defaults to Initialized.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and upper bound. Language is Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, language and upper bound. Skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state, type and upper bound. Skill and language are Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The type is Undefined here, as in every state-plus-skill overload.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The type is Undefined and the skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a cap. The type is always Undefined here.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but language comes from the caller. Lower stays 0.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Everything but skill comes from the caller. Lower stays 0.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state defaults to Initialized. Lower stays 0.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The state defaults to Initialized and skill is Nothing. Lower stays 0.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the state takes its default. Lower stays 0.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill, language and a cap, with state and type at their defaults.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-only overloads without a time stamp follow. Each passes Nothing as the time stamp
    ''' and 0 as lower.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' An enum state followed by an Integer selects this overload. ConnectedRate(state,
    ''' Integer.MaxValue) equals ConnectedRate(state).
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type with a cap. The state defaults to Initialized.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill with a cap. Every other filter is at its default.
    ''' </summary>
    Public Function ConnectedRate(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language with a cap. Every other filter is at its default.
    ''' </summary>
    Public Function ConnectedRate(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type with a cap. Skill and language are Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and skill with a cap. Type is Undefined.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State and language with a cap. Type is Undefined.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with a cap. Type is Undefined.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and skill with a cap. Language is Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State, type and language with a cap. Skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill with a cap. State is Initialized.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language with a cap. State is Initialized.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language with a cap. State is Initialized.
    ''' </summary>
    Public Function ConnectedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language with a cap. State and type take their defaults.
    ''' </summary>
    Public Function ConnectedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The fully explicit form: all seven arguments pass through unchanged. The two-bound overloads
    ''' after it fill omitted filters with the usual defaults but keep both bounds from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two Integers bind here as lower and upper. ConnectedRate(0, upper) therefore makes the same
    ''' call as ConnectedRate(upper), and ConnectedRate(0, Integer.MaxValue) the same as
    ''' ConnectedRate().
    ''' </summary>
    Public Function ConnectedRate(lower As Integer, upper As Integer) As Double
        Return getConnectedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' ConnectedRate(timeStamp, 0, Integer.MaxValue) makes the same call as
    ''' ConnectedRate(timeStamp).
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and state with both bounds. Type is Undefined.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with both bounds. State is Initialized.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill with both bounds.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language with both bounds.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, state and type with both bounds. Skill and language are Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type is Undefined and language is Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Type is Undefined and skill is Nothing.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State, skill and language with both bounds. Type is always Undefined in this combination.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Everything but language comes from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Everything but skill comes from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized. Type, skill and both bounds come from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized. Type, language and both bounds come from the caller.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the state takes its default.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The last two-bound overload. In this group every overload except ConnectedRate(lower, upper)
    ''' takes a time stamp.
    ''' </summary>
    Public Function ConnectedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return getConnectedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function


End Class
