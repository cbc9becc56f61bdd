' Answers picked-rate questions about realtime conversation statistics, filtered by any mix of
' time stamp, conversation state, conversation type, skill and language, and limited by a lower
' and an upper bound. Each public MinPickedRate and AveragePickedRate overload fills the filters
' it lacks with fixed defaults and hands all seven values to one private worker. The defaults are
' no time stamp, ConversationState.Initialized, ConversationType.Undefined and Nothing for skill
' and language; AveragePickedRate also uses a range of 0 to Integer.MaxValue, or 0 to the given
' upper. getMinPickedRate turns the seven values into a CacheKeyWithBounds and answers repeat
' questions from MinPickedRateResults. On a miss it asks getResultData for the matching entries,
' derives the rate and stores it under that key.
Option Strict On
Imports VellaTo.GeneralTrace
Imports VellaTo.GeneralEnums

Partial Public Class RealtimeConversationStatistics


#Region "Eigenschaften"

#Region "MinPickedRate"


#Region "Language, Lower, Upper"
  ''' <summary>
  ''' Filters by time stamp and language only. The missing state becomes
  ''' ConversationState.Initialized, the type ConversationType.Undefined and the skill Nothing. The
  ''' caller's lower and upper bounds pass through unchanged.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '################################################################# MinPickedRate With TimeStamp #########################################################
    '########################################################################################################################################################

    Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Keeps time stamp, state and type. Skill and language go in as Nothing, which Visual Basic
  ''' turns into the default value of each parameter's type, so both still take part in the cache
  ''' key.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' With a skill but no type, ConversationType.Undefined fills the type slot and language is left
  ''' as Nothing.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Same shape as the skill variant above, except that the language is kept and the skill is
  ''' Nothing.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Skill and language both narrow the question here, while the type stays
  ''' ConversationType.Undefined.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' All filters except language come from the caller; language is Nothing.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' All filters except skill come from the caller; skill is Nothing.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' The state is ConversationState.Initialized. Passing Initialized explicitly to the overload
  ''' taking state, type and skill therefore forwards the same seven values and yields the same
  ''' cached answer.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Type and language with the time stamp. The state defaults to ConversationState.Initialized and
  ''' the skill to Nothing.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Every filter except the state is given; the state is filled with
  ''' ConversationState.Initialized.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' Skill and language with the time stamp. State and type fall back to Initialized and Undefined.
  ''' </summary>
  Public Function MinPickedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

  End Function


  ''' <summary>
  ''' Nothing takes the time stamp's place and every other filter comes from the caller. Because the
  ''' time stamp is part of the key, two calls that differ only in whether a time stamp is given are
  ''' cached as separate entries.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '################################################################# MinPickedRate With ConversationState #################################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' Only a state and the bounds. The type is ConversationType.Undefined, and time stamp, skill and
  ''' language are Nothing.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function


  ''' <summary>
  ''' Only a type and the bounds; the state is ConversationState.Initialized.
  ''' </summary>
  Public Function MinPickedRate(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '#################################################################### MinPickedRate With ConversationType ###############################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Only a skill and the bounds, with every other filter at its default.
  ''' </summary>
  Public Function MinPickedRate(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '#################################################################### MinPickedRate With Skill ##########################################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Only a language and the bounds, with every other filter at its default.
  ''' </summary>
  Public Function MinPickedRate(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '#################################################################### MinPickedRate With Language #######################################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function


  ''' <summary>
  ''' State and type, with no time stamp, skill or language.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '################################################################# MinPickedRate With ConversationState, ConversationType ###############################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' State and skill; the type is ConversationType.Undefined and the language Nothing.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '################################################################# MinPickedRate With ConversationState, Skill ##########################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' State and language; the type is ConversationType.Undefined and the skill Nothing.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '################################################################# MinPickedRate With ConversationState, Language #######################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

  End Function


  ''' <summary>
  ''' State, skill and language; the type is ConversationType.Undefined.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '################################################################# MinPickedRate With ConversationState, Skill, Language ################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

  End Function

  ''' <summary>
  ''' State, type and skill, with no time stamp and no language.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' State, type and language, with no time stamp and no skill.
  ''' </summary>
  Public Function MinPickedRate(conversationState As ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Type and skill; the state falls back to ConversationState.Initialized.
  ''' </summary>
  Public Function MinPickedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '#################################################################### MinPickedRate With ConversationType, Skill ########################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

  End Function

  ''' <summary>
  ''' Type and language; the state falls back to ConversationState.Initialized.
  ''' </summary>
  Public Function MinPickedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
    '########################################################################################################################################################
    '#################################################################### MinPickedRate With ConversationType, Language #####################################
    '########################################################################################################################################################

    Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

  End Function

  ''' <summary>
  ''' Type, skill and language, with state ConversationState.Initialized and no time stamp.
  ''' </summary>
  Public Function MinPickedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)

  End Function


  ''' <summary>
  ''' Skill and language only. The time stamp is Nothing, the state Initialized and the type
  ''' Undefined.
  ''' </summary>
  Public Function MinPickedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getMinPickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

  End Function


  ''' <summary>
  ''' Worker behind every MinPickedRate overload; it receives all seven values already filled, so
  ''' they fully describe the question. Results are cached per key. On any exception it traces the
  ''' error and returns 0, which a caller cannot tell apart from the 0 returned when no entries
  ''' match.
  ''' </summary>
  Private Function getMinPickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Try

      ' Holds either the cached value found by TryGetValue or the freshly computed one, and is
      ' what the Try block returns.
      Dim minPickedRateValue As Double
      ' The key holds both bounds as well as the filters, so the same filters asked for the ranges
      ' 0..10 and 0..20 are cached as two separate entries.
      Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

      ' On a hit the stored value is returned at once and getResultData is not queried. Only a
      ' miss does the work below.
      If MinPickedRateResults.TryGetValue(cacheKey, minPickedRateValue) = False Then

        ' getResultData receives the same key that the result will be stored under, so the lookup
        ' and the cache entry always refer to one set of values.
        Dim minPickedRateQuery = getResultData(cacheKey)

        ' Guards the division and the Min call below, since Min throws on an empty sequence.
        If minPickedRateQuery.Count > 0 Then

          ' Takes the smallest Picked(lower, upper) count among the returned entries and divides
          ' it by the entry count times StatisticsConfiguration.EntryWidth. Example: three entries
          ' with Picked values 4, 6 and 9 and an EntryWidth of 2 give 4 / (3 * 2) ≈ 0.667. Both
          ' operands are Double, so a zero divisor produces Infinity or NaN instead of an
          ' exception.
          minPickedRateValue = CDbl(minPickedRateQuery.Min(Function(s) s.Value.OutcomeHistogram.Picked(lower, upper))) / CDbl(minPickedRateQuery.Count * StatisticsConfiguration.EntryWidth)

        Else

          ' With no matching entries the rate is 0. This 0 is stored like any other result, so the
          ' next call with an equal key takes the cached branch.
          minPickedRateValue = 0

        End If

        ' The update function ignores the existing value and returns this call's result. If an
        ' entry for the key was stored between the lookup and this line, it is replaced rather
        ' than kept.
        MinPickedRateResults.AddOrUpdate(cacheKey, minPickedRateValue, Function(newCacheKey As CacheKeyWithBounds, newResult As Double) minPickedRateValue)

      End If

      ' Reached on both the hit and the miss path, so callers always receive the value now held
      ' for the key.
      Return minPickedRateValue

    Catch ex As Exception
      ' Any failure while building the key, querying or computing is logged through GeneralTrace.
      ' When the error occurs before AddOrUpdate nothing is cached, so the next call with the same
      ' arguments tries again.
      GeneralTrace.Trace.Error(ex)
    End Try

    ' Only the catch path gets here, because the Try block always returns on success.
    Return 0

  End Function
#End Region

#End Region

#Region "AveragePickedRate"


#Region "TimeStamp, Language, Lower, Upper"
  ''' <summary>
  ''' Full filter set without bounds. The range is fixed to 0 through Integer.MaxValue, exactly what
  ''' the overload taking explicit lower and upper would forward for those two numbers.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "NoParams"
  ''' <summary>
  ''' No filters at all: no time stamp, ConversationState.Initialized, ConversationType.Undefined,
  ''' no skill or language, and the full 0 to Integer.MaxValue range.
  ''' </summary>
  Public Function AveragePickedRate() As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp"
  ''' <summary>
  ''' Only the time stamp narrows the question; the other filters and the range are defaults.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp, ConversationState"
  ''' <summary>
  ''' Time stamp and state, with type Undefined, no skill or language, and the full range.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp, ConversationType"
  ''' <summary>
  ''' Time stamp and type, with the state at ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp, Skill"
  ''' <summary>
  ''' Time stamp and skill; state and type take their defaults and language is Nothing.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp, Language"
  ''' <summary>
  ''' Time stamp and language; state and type take their defaults and skill is Nothing.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp, ConversationState"
  ''' <summary>
  ''' Time stamp, state and type, with no skill or language and the full range.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Time stamp, state and skill; the type is ConversationType.Undefined.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Time stamp, state and language; the type is ConversationType.Undefined.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Time stamp, state, skill and language; only the type uses its default.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "TimeStamp, ConversationType"
  ''' <summary>
  ''' Everything but the language, which is Nothing, with the full 0 to Integer.MaxValue range.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Everything but the skill, which is Nothing, with the full range.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Time stamp, type and skill; the state is ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Time stamp, type and language; the state is ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Every filter except the state, which becomes ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

  End Function
#End Region

  ''' <summary>
  ''' Time stamp, skill and language; state and type use Initialized and Undefined.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function


#Region "ConversationState, ConversationType"
  ''' <summary>
  ''' All filters except the time stamp, which is Nothing, over the full range.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

  End Function

  ''' <summary>
  ''' Only a state. AveragePickedRate(ConversationState.Initialized) forwards the same values as the
  ''' parameterless overload.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

  End Function

#End Region

#Region "ConversationType"
  ''' <summary>
  ''' Only a type, with the state at ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
#End Region

#Region "Skill"
  ''' <summary>
  ''' Only a skill; every other filter keeps its default.
  ''' </summary>
  Public Function AveragePickedRate(skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "Language"
  ''' <summary>
  ''' Only a language; every other filter keeps its default.
  ''' </summary>
  Public Function AveragePickedRate(language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationState, ConversationType"
  ''' <summary>
  ''' State and type, with no time stamp, skill or language.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationState, Skill"
  ''' <summary>
  ''' State and skill; the type is ConversationType.Undefined.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationState, Language"
  ''' <summary>
  ''' State and language; the type is ConversationType.Undefined.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationState, Skill, Language"
  ''' <summary>
  ''' State, skill and language; only time stamp and type are defaulted.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationState, ConversationType, Skill"
  ''' <summary>
  ''' State, type and skill; time stamp and language are Nothing.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationState, ConversationType, Language"
  ''' <summary>
  ''' State, type and language; time stamp and skill are Nothing.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationType, Skill"
  ''' <summary>
  ''' Type and skill, with the state at ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationType, Language"
  ''' <summary>
  ''' Type and language, with the state at ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "ConversationType, Skill, Language"
  ''' <summary>
  ''' Type, skill and language; the state is Initialized and the time stamp Nothing.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

  End Function
#End Region


#Region "Skill, Language"
  ''' <summary>
  ''' Skill and language only, over the full 0 to Integer.MaxValue range.
  ''' </summary>
  Public Function AveragePickedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

  End Function
#End Region

#Region "Upper"
#Region "TimeStamp, Language, Upper"
  ''' <summary>
  ''' Full filter set with only an upper bound; the lower bound is always 0. Passing
  ''' Integer.MaxValue as upper forwards the same values as the overload without bounds.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, skill, language, 0, upper)

  End Function
#End Region

#Region "Upper"
  ''' <summary>
  ''' A single Integer argument binds here and means the range 0..upper, so AveragePickedRate(30)
  ''' asks for 0..30. Under Option Strict On an Integer does not convert implicitly to an enum, so
  ''' it cannot reach the ConversationState or ConversationType overloads.
  ''' </summary>
  Public Function AveragePickedRate(upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function
#End Region

#Region "TimeStamp, Upper"
  ''' <summary>
  ''' Time stamp and upper bound, with lower 0 and default filters.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationState, Upper"
  ''' <summary>
  ''' Time stamp, state and upper bound; the type is ConversationType.Undefined.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationType, Upper"
  ''' <summary>
  ''' Time stamp, type and upper bound; the state is ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

  End Function
#End Region

#Region "Skill, Upper"
  ''' <summary>
  ''' Time stamp, skill and upper bound, with lower fixed at 0.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function
#End Region

#Region "Language, Upper"
  ''' <summary>
  ''' Time stamp, language and upper bound, with lower fixed at 0.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function
#End Region

#Region "ConversationState, ConversationType, Upper"
  ''' <summary>
  ''' Time stamp, state, type and upper; skill and language are Nothing.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationState, Skill, Upper"
  ''' <summary>
  ''' Time stamp, state, skill and upper; the type is Undefined.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationState, Language, Upper"
  ''' <summary>
  ''' Time stamp, state, language and upper; the type is Undefined.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function
#End Region

#Region "ConversationState, Skill, Language, Upper"
  ''' <summary>
  ''' Time stamp, state, skill, language and upper; only the type is defaulted.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)

  End Function
#End Region

#Region "ConversationState, ConversationType, Skill, Upper"
  ''' <summary>
  ''' Everything but the language, with the range 0..upper.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationState, ConversationType, Language, Upper"
  ''' <summary>
  ''' Everything but the skill, with the range 0..upper.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)

  End Function
#End Region

#Region "ConversationType, Skill, Upper"
  ''' <summary>
  ''' Time stamp, type, skill and upper; the state is Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationType, Language, Upper"
  ''' <summary>
  ''' Time stamp, type, language and upper; the state is Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

  End Function
#End Region

#Region "ConversationType, Skill, Language, Upper"
  ''' <summary>
  ''' Every filter except the state, with the range 0..upper.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)

  End Function
#End Region

#Region "Skill, Language, Upper"
  ''' <summary>
  ''' Time stamp, skill, language and upper; state and type are defaulted.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

  End Function
#End Region

#Region "ConversationState, ConversationType, Skill, Language"
  ''' <summary>
  ''' All filters but the time stamp, with the range 0..upper.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)

  End Function
#End Region

#Region "Upper"
  ''' <summary>
  ''' A ConversationState followed by an Integer binds here as state plus upper bound. A
  ''' ConversationType in second place binds to the state-and-type overload instead, and two plain
  ''' Integers bind to the lower-and-upper overload.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationType, Upper"
  ''' <summary>
  ''' Type and upper bound, with the state at ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
  End Function
#End Region

#Region "Skill, Upper"
  ''' <summary>
  ''' Skill and upper bound, with every other filter at its default.
  ''' </summary>
  Public Function AveragePickedRate(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
#End Region

#Region "Language, Upper"
  ''' <summary>
  ''' Language and upper bound, with every other filter at its default.
  ''' </summary>
  Public Function AveragePickedRate(language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
#End Region


#Region "ConversationState, ConversationType, Upper"
  ''' <summary>
  ''' State, type and upper; time stamp, skill and language are Nothing.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)

  End Function
#End Region


#Region "ConversationState, Skill, Upper"
  ''' <summary>
  ''' State, skill and upper; the type is Undefined.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

  End Function
#End Region

#Region "ConversationState, Language, Upper"
  ''' <summary>
  ''' State, language and upper; the type is Undefined.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

  End Function
#End Region


#Region "ConversationState, Skill, Language, Upper"
  ''' <summary>
  ''' State, skill, language and upper; time stamp and type are defaulted.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)

  End Function
#End Region


#Region "ConversationState, ConversationType, Skill, Upper"
  ''' <summary>
  ''' State, type, skill and upper; time stamp and language are Nothing.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)

  End Function
#End Region


#Region "ConversationState, ConversationType, Language, Upper"
  ''' <summary>
  ''' State, type, language and upper; time stamp and skill are Nothing.
  ''' </summary>
  Public Function AveragePickedRate(conversationState As ConversationState, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)

  End Function
#End Region


#Region "ConversationType, Skill, Upper"
  ''' <summary>
  ''' Type, skill and upper, with the state at Initialized.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

  End Function
#End Region


#Region "ConversationType, Language, Upper"
  ''' <summary>
  ''' Type, language and upper, with the state at Initialized.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

  End Function
#End Region


#Region "ConversationType, Skill, Language, Upper"
  ''' <summary>
  ''' Type, skill, language and upper, with state Initialized and no time stamp.
  ''' </summary>
  Public Function AveragePickedRate(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)

  End Function
#End Region

#Region "Skill, Language, Upper"
  ''' <summary>
  ''' Skill, language and upper only, with lower fixed at 0.
  ''' </summary>
  Public Function AveragePickedRate(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

  End Function
#End Region
#End Region


#End Region

#End Region


#Region "Methoden"

#Region "AveragePickedRate"


#Region "Lower, Upper"
#Region "TimeStamp, Language"
  ''' <summary>
  ''' The most general AveragePickedRate. It forwards every argument unchanged, and each other
  ''' AveragePickedRate overload is equivalent to a call to it with the defaults filled in.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)

  End Function
#End Region

#Region "Noparams"
  ''' <summary>
  ''' Two Integers bind here as lower and upper, so AveragePickedRate(10, 20) asks for 10..20 with
  ''' default filters. AveragePickedRate(0, Integer.MaxValue) forwards the same values as the
  ''' parameterless overload.
  ''' </summary>
  Public Function AveragePickedRate(lower As Integer, upper As Integer) As Double

    Return getAveragePickedRate(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
#End Region


#Region "TimeStamp"
  ''' <summary>
  ''' Time stamp with both bounds from the caller and all other filters at their defaults.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
#End Region


#Region "ConversationState"
  ''' <summary>
  ''' Time stamp, state and both bounds; type, skill and language are defaulted.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationState As ConversationState, lower As Integer, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

  End Function
#End Region


#Region "ConversationType"
  ''' <summary>
  ''' Time stamp, type and both bounds; the state is ConversationState.Initialized.
  ''' </summary>
  Public Function AveragePickedRate(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double

    Return getAveragePickedRate(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

  End Function
#End Region

#End Region

#End Region

#End Region

End Class
