Imports System.Collections.Concurrent
Imports MCC.CoreLib.Darwin.Utils
Imports VellaTo.GeneralEnums

Partial Class RealtimeConversationStatistics


#Region "Average Connected"

#Region "Sub"
    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp, conversationState As [GeneralEnums].ConversationState,
                                     conversationType As ConversationType, language As [GeneralDefinitions].Struct_Language,
                                     lower As Integer, upper As Integer) As Double
        ' Takes a state and a language but no skill, so Nothing is passed for skill; the time slot
        ' is forwarded as given.
        Return getAverageConnected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp,
                                     conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                     lower As Integer, upper As Integer) As Double
        ' No state argument here, so ConversationState.Initialized is passed. This call therefore
        ' shares its cache entry with any call that gives Initialized explicitly along with the
        ' same other filters and no language.
        Return getAverageConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp,
                                     conversationType As ConversationType, language As [GeneralDefinitions].Struct_Language,
                                     lower As Integer, upper As Integer) As Double
        ' State defaults to ConversationState.Initialized; skill is passed as Nothing.
        Return getAverageConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp,
                                     conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer,
                                     upper As Integer) As Double
        ' Only the state is defaulted, to ConversationState.Initialized; every other filter is
        ' forwarded.
        Return getAverageConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(timeStamp As TimeStamp,
                                     skill As [GeneralDefinitions].Struct_Skill,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) _
        As Double
        ' ConversationType.Undefined is passed for the omitted type and
        ' ConversationState.Initialized for the omitted state.
        Return getAverageConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower,
                                   upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState,
                                     conversationType As ConversationType,
                                     skill As [GeneralDefinitions].Struct_Skill,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer,
                                     upper As Integer) As Double
        ' No time slot parameter; Nothing is passed for timeStamp, and the remaining filters are
        ' forwarded unchanged.
        Return getAverageConnected(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState, lower As Integer, upper As Integer) _
        As Double
        ' This overload and the type, skill and language overloads with the same shape all take
        ' three arguments, the last two Integer. A bare Nothing as the first argument converts to
        ' every one of those types, so the call cannot pick an overload. Callers pass a typed
        ' value instead.
        Return getAverageConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        ' Time slot, skill and language are passed as Nothing and the state as
        ' ConversationState.Initialized.
        Return getAverageConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) As Double
        ' A bare Nothing for skill makes this call ambiguous with the language overload of the
        ' same shape. An omitted type becomes ConversationType.Undefined and an omitted state
        ' becomes ConversationState.Initialized.
        Return getAverageConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower,
                                   upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) _
        As Double
        ' Same ambiguity as the skill overload when called with a bare Nothing. Skill, time slot
        ' and type take their default values.
        Return getAverageConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower,
                                   upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState,
                                     conversationType As ConversationType, lower As Integer,
                                     upper As Integer) As Double
        ' Time slot, skill and language are passed as Nothing.
        Return getAverageConnected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState, skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) _
        As Double
        ' Type defaults to ConversationType.Undefined; time slot and language are passed as
        ' Nothing.
        Return getAverageConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Double
        ' Type defaults to ConversationType.Undefined; time slot and skill are passed as Nothing.
        Return getAverageConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState,
                                     skill As [GeneralDefinitions].Struct_Skill,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) _
        As Double
        ' Only the type and the time slot are defaulted here.
        Return getAverageConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState,
                                     conversationType As ConversationType,
                                     skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) As Double
        ' Time slot and language are passed as Nothing.
        Return getAverageConnected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationState As [GeneralEnums].ConversationState,
                                     conversationType As ConversationType,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Double
        ' Time slot and skill are passed as Nothing.
        Return getAverageConnected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) _
        As Double
        ' State defaults to ConversationState.Initialized; time slot and language are passed as
        ' Nothing.
        Return getAverageConnected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationType As ConversationType,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Double
        ' State defaults to ConversationState.Initialized; time slot and skill are passed as
        ' Nothing.
        Return getAverageConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(conversationType As ConversationType,
                                     skill As [GeneralDefinitions].Struct_Skill,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Double
        ' State defaults to ConversationState.Initialized and the time slot to Nothing.
        Return getAverageConnected(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the average of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Overloads Function AverageConnected(skill As [GeneralDefinitions].Struct_Skill,
                                     language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) _
        As Double
        ' State and type take their defaults, Initialized and Undefined, and the time slot is
        ' Nothing.
        Return getAverageConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower,
                                   upper)
    End Function
#End Region

#Region "Function"
    ''' <summary>
    ''' Every AverageConnected overload ends up here. lower and upper go unchanged into the key and
    ''' into getResultData; this method does not compare them or check their range. The result is 0
    ''' both when no data matches and when anything throws.
    ''' </summary>
    Private Function getAverageConnected(timeStamp As TimeStamp,
                                         conversationState As [GeneralEnums].ConversationState,
                                         conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                         language As [GeneralDefinitions].Struct_Language,
                                         lower As Integer, upper As Integer) As Double
        Try
            Dim res As Double
            ' The key holds all seven filter values, including both bounds, so calls that differ
            ' in any one of them get separate cache entries. An overload that omits the state
            ' passes ConversationState.Initialized. It therefore builds its key from exactly the
            ' same arguments as a call that passes Initialized explicitly. The same holds for
            ' ConversationType.Undefined and for Nothing in place of a time slot, skill or
            ' language.
            Dim key = New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)
            ' The cache is checked first. Once an average is stored for a filter combination,
            ' later calls with an equal key return the stored value without calling getResultData
            ' again, unless the entry is removed elsewhere. A cached figure therefore reflects the
            ' data as it was when the entry was first computed.
            If averageConnectedResults.TryGetValue(key, res) = False Then
                ' getResultData receives the whole key, so the data being averaged is selected by
                ' the same values that identify the cache entry.
                Dim resultData = getResultData(key)

                ' An empty result set is turned into 0 instead of being passed to Average.
                ' Depending on the element type, Average either throws on an empty sequence or
                ' yields no value. This 0 is cached like any other average, so the same filters
                ' keep returning 0 while the entry lasts.
                If resultData.Count > 0 Then
                    ' Example: entries whose Connected values are 2, 3 and 7 give (2 + 3 + 7) / 3
                    ' = 4.0. The result is a Double, so values of 2 and 3 give 2.5 rather than 2.
                    res = resultData.Average(Function(x) x.Value.OutcomeHistogram.Connected(lower, upper))
                Else
                    res = 0
                End If

                ' Stores the freshly computed average. If another thread added the same key in the
                ' meantime, the update function replaces that value with this thread's result, so
                ' the last writer wins. Nothing here stops two threads that both miss on the same
                ' key from running getResultData and the average at the same time. The lambda
                ' parameter is named key1 because Visual Basic does not let a lambda parameter
                ' reuse the name of the enclosing local key.
                averageConnectedResults.AddOrUpdate(key, res, Function(key1, oldValue) res)
            End If

            ' At this point res is either the cached average or the one just computed and stored.
            Return res
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only when the Try block threw; a successful run returns from inside the Try.
        Return 0
    End Function
#End Region
#End Region

#Region "Max Connected"

#Region "SUB"

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        ' Without bound parameters, the range passed on is 0 to Integer.MaxValue, the widest range
        ' an Integer upper bound allows.
        Return getMaxConnected(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected() As Integer
        ' With no arguments, every filter takes its default: no time slot, Initialized, Undefined,
        ' no skill, no language, bounds 0 and Integer.MaxValue.
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp) As Integer
        ' Only the time slot is given; all other filters and both bounds take their defaults.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState) As Integer
        ' The argument must be typed as ConversationState. An Integer argument binds to the
        ' MaxConnected(upper) overload instead, because an exact Integer match is preferred over a
        ' narrowing conversion to the enum.
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType) As Integer
        ' The argument must be typed as ConversationType. An Integer binds to the
        ' MaxConnected(upper) overload.
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(skill As [GeneralDefinitions].Struct_Skill) As Integer
        ' A bare Nothing argument is ambiguous here, since it converts to the skill, language and
        ' enum overloads with one parameter alike.
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        ' Only the upper bound comes from the caller; lower is fixed at 0.
        Return getMaxConnected(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(upper As Integer) As Integer
        ' A single Integer argument selects this overload and is taken as the upper bound, with
        ' lower 0 and every filter at its default.
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, upper As Integer) As Integer
        ' Time slot plus upper bound; lower is fixed at 0.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Integer
        ' Time slot, state and upper bound; type defaults to Undefined and lower to 0.
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp,
                                 conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                 upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same defaults as the surrounding overloads: state is ConversationState.Initialized, skill is
    ''' Nothing and lower is 0.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp,
                                 conversationType As ConversationType, language As [GeneralDefinitions].Struct_Language,
                                 upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State defaults to ConversationState.Initialized and lower to 0; every other argument is
    ''' forwarded.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp,
                                 conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized, type to Undefined and lower to 0.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No time slot parameter; Nothing is passed for it and lower is fixed at 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' A ConversationState first argument picks this overload; two Integer arguments pick
    ''' MaxConnected(lower, upper) instead.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A ConversationType first argument picks this overload over MaxConnected(lower, upper).
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time slot, state, type and language take their defaults; lower is 0.
    ''' </summary>
    Public Function MaxConnected(skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time slot, state, type and skill take their defaults; lower is 0.
    ''' </summary>
    Public Function MaxConnected(language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time slot, skill and language are Nothing and lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type defaults to ConversationType.Undefined; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type defaults to ConversationType.Undefined; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type defaults to ConversationType.Undefined and time slot to Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time slot and language are Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time slot and skill are Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationState As ConversationState, conversationType As ConversationType,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized; time slot and language are Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized; time slot and skill are Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' State defaults to Initialized and time slot to Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' State and type take their defaults and time slot is Nothing; lower is 0.
    ''' </summary>
    Public Function MaxConnected(skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, upper As Integer) As Integer
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
#End Region

#Region "SUB with lower bound also"

    ''' <summary>
    ''' The one overload that forwards every argument unchanged. Each other MaxConnected overload
    ''' gives the same result as calling this one with the omitted arguments set to: no time slot,
    ''' Initialized, Undefined, no skill, no language, lower 0, upper Integer.MaxValue.
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill, language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Integer
        Return getMaxConnected(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(lower As Integer, upper As Integer) As Integer
        ' Two Integer arguments select this overload, as lower and upper. A state or type must be
        ' passed as its enum type to reach the overloads that take one.
        Return getMaxConnected(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        ' Time slot and both bounds are given; the other filters take their defaults.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower,
                               upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer,
                                 upper As Integer) As Integer
        ' Type, skill and language take their defaults; both bounds are forwarded.
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer,
                                 upper As Integer) As Integer
        ' State defaults to ConversationState.Initialized; skill and language are Nothing.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' State and type take their defaults and language is Nothing.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Integer
        ' State and type take their defaults and skill is Nothing.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        ' Skill and language are Nothing; both bounds are forwarded as given.
        Return getMaxConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Type defaults to ConversationType.Undefined and language is Nothing.
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState, language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Type defaults to ConversationType.Undefined and skill is Nothing.
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function


    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 skill As [GeneralDefinitions].Struct_Skill,
                                 language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Only the type is defaulted, to ConversationType.Undefined.
        Return getMaxConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 skill As [GeneralDefinitions].Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Only language is defaulted, to Nothing.
        Return getMaxConnected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp, conversationState As ConversationState,
                                 conversationType As ConversationType,
                                 language As [GeneralDefinitions].Struct_Language, lower As Integer, upper As Integer) As Integer
        ' Only skill is defaulted, to Nothing.
        Return getMaxConnected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    '''     Returns the maximum of connected states, between the from and to parameters. Skill or language can be null. Skill takes precendece over
    '''     Language
    ''' </summary>
    Public Function MaxConnected(timeStamp As TimeStamp,
                                 conversationType As ConversationType, skill As [GeneralDefinitions].Struct_Skill,
                                 lower As Integer, upper As Integer) As Integer
        ' State defaults to ConversationState.Initialized and language to Nothing.
        Return getMaxConnected(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
#End Region

#End Region

End Class
