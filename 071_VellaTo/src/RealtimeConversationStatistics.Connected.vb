Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Concurrent
Imports ProtoBuf
Imports wellevex.Logging.Standard

Partial Public Class RealtimeConversationStatistics

#Region "ResultCache"

#End Region

#Region "Connected"

    ''' <summary>
    ''' Returns connected count all items matching the values
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' ConversationType.Undefined and skill Nothing fill the slots this overload does not
        ' take. Passing ConversationType.Undefined to the overload that takes conversationType
        ' and language lands on this same cache entry.
        Return getConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count all items matching the values
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' Type is Undefined here. With state Initialized, this overload shares its key with
        ' the one that fixes the state to Initialized and is given ConversationType.Undefined
        ' with the same skill and language.
        Return getConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    '''     Returns connected count all items matching the values
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' Language is Nothing in the key, so this count differs from any call that names a
        ' language, even when all other values match.
        Return getConnected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' Skill is Nothing in the key, so this count differs from any call that names a skill,
        ' even when all other values match.
        Return getConnected(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values. Conversation state is Initialized, it cannot be changed ;-)
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' The state is fixed to Initialized, so this overload cannot count any other state.
        ' Connected(timeStamp, ConversationState.Initialized, conversationType, skill, lower,
        ' upper) builds the same key and returns the same cached count.
        Return getConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values. Conversation state is Initialized, it cannot be changed ;-)
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values. Conversation state is Initialized, it cannot be changed ;-)
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values. Conversation state is Initialized, it cannot be changed ;-)
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal timeStamp As TimeStamp,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' timeStamp is Nothing here. That makes a different key from every call that names a
        ' slot, so this count is cached and computed separately from any per-slot count.
        Return getConnected(Nothing, conversationState, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' Type Undefined, skill Nothing and language Nothing fill the other slots.
        ' Connected(ConversationState.Initialized, lower, upper) and
        ' Connected(ConversationType.Undefined, lower, upper) therefore build the same key and
        ' share one cached count.
        Return getConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
          ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' The enum and structure parameter types keep the two-bound overloads of Connected
        ' apart. Under Option Strict a bare Integer cannot take the place of conversationType,
        ' conversationState, skill or language.
        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' The state is fixed to Initialized and the type is fixed to Undefined. Only the skill
        ' and the two bounds vary the key.
        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="language"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        ' The state is fixed to Initialized and the type is fixed to Undefined. Only the
        ' language and the two bounds vary the key.
        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationState"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

    End Function

    ''' <summary>
    ''' Conversation state is Initialized, it cannot be changed ;-)
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values. Conversation state is Initialized, it cannot be changed ;-)
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' Returns connected count of all items matching the values. Conversation state is Initialized, it cannot be change
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <param name="lower">only values from the time period starting at the lower bound of the timestamp</param>
    ''' <param name="upper">and ending at the upper bound of the timestamp</param>
    ''' <returns></returns>
    Public Overloads Function Connected(ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language,
                              ByVal lower As Integer, ByVal upper As Integer) As Integer

        Return getConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

    End Function

    ''' <summary>
    ''' This is the shared worker behind every Connected overload. It returns the summed
    ''' connected count of the entries getResultData yields for the key, and takes the count
    ''' from ConnectedResults when the key is already there. The overloads fill omitted filters
    ''' with Nothing, ConversationType.Undefined or state Initialized, and these go into the key
    ''' like any other value. An overload that omits a filter and an explicit call passing that
    ''' same value therefore read and write the same cache entry. Any exception is logged and
    ''' becomes 0, so a caller cannot tell a failure from a selection with no matching
    ''' conversations.
    ''' </summary>
    Private Function getConnected(ByVal timeStamp As TimeStamp,
                              ByVal conversationState As GeneralEnums.ConversationState,
                              ByVal conversationType As ConversationType,
                              ByVal skill As GeneralDefinitions.Struct_Skill,
                              ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Try

            Dim result As Integer
            ' The key is built once and used both for the lookup and for getResultData, so the
            ' data selection and the cache entry always describe the same seven values.
            Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

            ' A hit is returned exactly as stored. This method never recomputes or refreshes
            ' an entry that already exists, so a later change in the underlying data is not
            ' seen here while the entry remains.
            If Not Me.ConnectedResults.TryGetValue(cacheKey, result) Then

                ' This is reached only on a miss. The bounds also travel inside the key, and
                ' they are passed again to each entry's Connected in the Sum below.
                Dim results As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = Me.getResultData(cacheKey)
                ' An empty selection gives 0, and that 0 is cached like any other count. The
                ' key keeps answering 0 while its entry remains, even if matching
                ' conversations arrive later.
                If results.Count > 0 Then
                    ' Each matching entry adds its own Connected(lower, upper) value.
                    ' Enumerable.Sum over Integer is checked, so a total above 2,147,483,647
                    ' throws OverflowException. The Catch then turns it into 0 and nothing is
                    ' cached for the key. For example, two entries of 1,500,000,000 each give
                    ' 0, not 3,000,000,000.
                    result = results.Sum(Function(entry) entry.Value.OutcomeHistogram.Connected(lower, upper))
                Else
                    result = 0
                End If

                ' Two callers can miss on the same key at once and both compute a count. The
                ' update delegate ignores the stored value and writes this thread's result, so
                ' the last writer wins. Each caller still returns the count it computed
                ' itself, not whatever ends up stored.
                Me.ConnectedResults.AddOrUpdate(cacheKey, result, Function(key, value) result)

            End If

            Return result

        Catch ex As Exception
            ' The exception is logged but not rethrown. When the failure happens before
            ' AddOrUpdate, nothing is stored for the key, so the next call with the same
            ' arguments computes again.
            GeneralTrace.Trace.Error(ex)

        End Try

        ' This is reached only through the Catch, because every successful path returns inside
        ' the Try.
        Return 0

    End Function

#End Region


#Region "Average Connected"
    ''' <summary>
    ''' Without explicit bounds, lower is 0 and upper is Integer.MaxValue (2,147,483,647). This
    ''' is the widest non-negative range the parameters can express, and every overload in this
    ''' first group uses it.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' With no arguments, this sends timeStamp Nothing, state Initialized, type Undefined,
    ''' skill and language Nothing, and bounds 0 to Integer.MaxValue. Any overload whose omitted
    ''' arguments fall back to these same values reaches getAverageConnected with identical
    ''' input.
    ''' </summary>
    Public Overloads Function AverageConnected() As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The state is the only filter. Type Undefined, skill and language Nothing, and bounds 0
    ''' to Integer.MaxValue are fixed, so passing Initialized here gives the same input as the
    ''' parameterless overload.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The state is fixed to Initialized. Passing ConversationType.Undefined gives the same
    ''' input as the parameterless overload.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Overloads Function AverageConnected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on only upper is given, and lower is always 0. For example, upper 120 passes
    ''' bounds 0 to 120 with the chosen filters.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' AverageConnected(300) binds here, not to the conversationState overload. Under Option
    ''' Strict an Integer argument does not convert implicitly to an enum, so a single bare
    ''' number is always read as upper, with lower fixed at 0.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The state is the only filter, with lower fixed at 0. Passing Initialized gives the same
    ''' input as AverageConnected(upper).
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' These are the same seven arguments getAverageConnected takes, passed through unchanged.
    ''' Every other AverageConnected overload is this call with some arguments fixed to
    ''' defaults.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Two bare Integers bind here as lower and upper, in that order. AverageConnected(30, 120)
    ''' asks for bounds 30 to 120, while AverageConnected(120) asks for 0 to 120.
    ''' </summary>
    Public Overloads Function AverageConnected(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double

        Return Me.getAverageConnected(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageConnected(ByVal timeStamp As TimeStamp, ByVal conversationState As GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return Me.getAverageConnected(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function

#End Region

End Class
