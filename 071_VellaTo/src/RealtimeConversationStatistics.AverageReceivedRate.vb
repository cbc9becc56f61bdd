' Exposes two families of overloaded methods on the partial RealtimeConversationStatistics class:
' AverageReceivedRate, which returns Double, and Transferred, which returns Integer. Each overload
' does no work of its own. It reorders its arguments into a fixed seven-slot call to
' getAverageReceivedRate or getTransferred, in the order timestamp, conversation state,
' conversation type, skill, language, lower bound, upper bound. Slots the caller omits are filled
' with constants: Nothing for timestamp, skill and language,
' GeneralEnums.ConversationState.Initialized for state, ConversationType.Undefined for type, and 0
' for the lower bound. Transferred also supplies Integer.MaxValue as the upper bound unless one is
' given. No state is shared and no call order is required, so a default changed here affects only
' the overloads that pass it.
Imports System.Collections.Concurrent

Imports wellevex.CoreLib.Addons.Serializing

Imports wellevex.CoreLib.DataProvider
Imports wellevex.CoreLib.LanguageProvider
Imports wellevex.CoreLib.Trace

Imports wellevex.Messaging.EMailSystemDefinitions

Imports wellevex.Serializer
Imports wellevex.Serializer.SerializerHelper

Imports ProtoBuf

Partial Public Class RealtimeConversationStatistics

#Region "Fields"
#End Region

#Region "Average Received Rate"
    ''' <summary>
    ''' Timestamp-plus-state variant that takes only an upper bound. Type reaches the worker as
    ''' ConversationType.Undefined, skill and language as Nothing, and lower as the constant 0.
    ''' Every overload in this file keeps the worker's slot order, so a parameter list can be read
    ''' left to right against the worker call, with each missing slot replaced by its default.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' When state is omitted, GeneralEnums.ConversationState.Initialized is sent in its place. This
    ''' call and the state-plus-type overload called with Initialized therefore hand the worker
    ''' identical arguments. For example, (ts, type, 50) and (ts, Initialized, type, 50) both become
    ''' (ts, Initialized, type, Nothing, Nothing, 0, 50).
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill variant with a timestamp; state, type and language take their defaults. If
    ''' Struct_Language is a value type, the Nothing sent for the omitted language is its default
    ''' instance rather than a null reference. The worker then receives exactly what it would get
    ''' from a caller passing a default-constructed language.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language counterpart of the skill overload above. Skill is now the slot set to Nothing,
    ''' while state and type fall back to Initialized and Undefined.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Both enum slots come from the caller. ConversationState and ConversationType are distinct
    ''' enum types, so the compiler separates this signature from the one-enum overloads by
    ''' parameter count and type. Passing the two enums in the opposite order does not compile
    ''' against it.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State plus skill, with type sent as Undefined and language as Nothing. No overload in this
    ''' region accepts skill before state, so argument order must follow the worker's slot order.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' State plus language; skill and type default. The call shape mirrors the state-plus-skill
    ''' overload with the Nothing moved to the skill slot.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language are all given, so only the type slot is defaulted, to Undefined,
    ''' and lower stays 0.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, type and skill are given; only language is defaulted, to Nothing. The range is still
    ''' 0 to upper.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Same shape as the overload above with language supplied and skill set to Nothing instead.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and skill without a state. The state slot still receives Initialized because a
    ''' non-nullable enum parameter cannot be left empty at the worker.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp with type, skill and language. State is the only defaulted filter and lower is
    ''' fixed at 0.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Timestamp with skill and language; both enum slots take their defaults, Initialized and
    ''' Undefined.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' First overload without a timestamp. The timestamp slot is passed as Nothing, and each
    ''' overload lacking a timeStamp parameter does the same. Whatever the worker does for an absent
    ''' timestamp therefore applies to all of them alike.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' A call such as AverageReceivedRate(3, 10) with two Integer values binds to the lower/upper
    ''' overload further down, not here. Integer matches that signature exactly, while reaching this
    ''' one would need a conversion to the enum. Pass a typed ConversationState value to land on
    ''' this overload.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Type-only variant without a timestamp. The worker receives (Nothing, Initialized, type,
    ''' Nothing, Nothing, 0, upper), so state is always Initialized when this overload is used.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill-only variant without a timestamp. For example, a skill with upper 10 becomes (Nothing,
    ''' Initialized, Undefined, skill, Nothing, 0, 10).
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Language-only variant without a timestamp; every other filter slot, and lower, holds its
    ''' default.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Both enums without a timestamp. Skill and language go as Nothing, and the range is 0 to
    ''' upper.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' State, skill and language without a timestamp; only type is defaulted to Undefined.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and skill with no timestamp and state defaulted to Initialized. It differs from the
    ''' timestamp version only in the first slot being Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language with no timestamp. Both enum slots default, so the caller controls only
    ''' skill, language and upper.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Complete pass-through in which every worker slot comes from the caller. Use it when a value
    ''' other than the defaults is needed in every slot at once, for example a non-zero lower bound
    ''' together with all four filters and a timestamp.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Range-only overload. AverageReceivedRate(5, 20) becomes (Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 5, 20). Two Integer arguments resolve here rather than to the
    ''' state-plus-upper or type-plus-upper overloads, because Integer is an exact match for both
    ''' parameters.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' From here to the end of the region, each overload takes lower from the caller instead of the
    ''' constant 0. AverageReceivedRate(ts, 5, 20) therefore sends lower 5 and upper 20 with all
    ''' filter slots at their defaults. AverageReceivedRate(ts, 0, upper) gives the same slot values
    ''' as a timestamp-only call would.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp and state with an explicit range. This mirrors the upper-only version above,
    ''' except lower is no longer forced to 0.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp and type with an explicit range; state is sent as Initialized.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp and skill with an explicit range; language goes as Nothing and both enums take
    ''' their defaults.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp with both enums and a range. Skill and language are the only slots set to Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill, language and a range. Type is the single defaulted slot, Undefined.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every slot is supplied except language, which is sent as Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Every slot is supplied except skill, which is sent as Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Everything except state, which is filled with Initialized. The caller cannot obtain a
    ''' different state through this signature.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Timestamp, skill, language and a range, with both enum slots defaulted.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' All four filters and a range but no timestamp. It differs from the full pass-through only in
    ''' sending Nothing for the timestamp slot.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' State with an explicit range and no timestamp. For example, (state, 2, 8) becomes (Nothing,
    ''' state, Undefined, Nothing, Nothing, 2, 8).
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type with an explicit range and no timestamp; state falls back to Initialized.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill with an explicit range; timestamp and language are Nothing and both enums default.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Both enums with a range and no timestamp; skill and language go as Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' State, skill, language and a range; type is Undefined and timestamp is Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, conversationState, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Type and skill with a range; state defaults to Initialized and language to Nothing.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageReceivedRate(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with a range. Every other slot takes its default, so this is the
    ''' narrowest caller input that still sets both struct slots.
    ''' </summary>
    Public Overloads Function AverageReceivedRate(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return getAverageReceivedRate(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)
    End Function
#End Region

#Region "Transferred"
    ''' <summary>
    ''' Full-filter Transferred without a bound parameter. The range sent to getTransferred is 0 to
    ''' Integer.MaxValue, the widest upper value an Integer can hold, so callers of these overloads
    ''' need not pick a cap.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Parameterless form in which every slot is defaulted: (Nothing, Initialized, Undefined,
    ''' Nothing, Nothing, 0, Integer.MaxValue). Transferred(Integer.MaxValue) sends the same
    ''' arguments.
    ''' </summary>
    Public Overloads Function Transferred() As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp-only form. The Transferred overloads in this region offer this shape without
    ''' bounds, whereas the AverageReceivedRate overloads above always require an upper value.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp and state; type is Undefined, skill and language are Nothing, and the range is 0
    ''' to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp and type; state is sent as Initialized, so this matches calling the
    ''' timestamp-state-type overload with Initialized.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp with both enums; only skill and language are left as Nothing.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Timestamp, state, skill and language; type is the only defaulted filter.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All filters but language, which goes as Nothing, with the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All filters but state, which is forced to Initialized.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(timeStamp, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All four filters with no timestamp, sending Nothing in the first slot and the full Integer
    ''' range.
    ''' </summary>
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Transferred(state) takes a ConversationState, while Transferred(upper) further down takes an
    ''' Integer. A plain Integer such as Transferred(15) binds to the upper-bound overload, and a
    ''' typed enum value binds here.
    ''' </summary>
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type-only form; state defaults to Initialized, and timestamp, skill and language to Nothing.
    ''' </summary>
    Public Overloads Function Transferred(ByVal conversationType As ConversationType) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill-only form. For example, a skill becomes (Nothing, Initialized, Undefined, skill,
    ''' Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Overloads Function Transferred(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Both enums without timestamp, skill or language, using the full Integer range.
    ''' </summary>
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' State, skill and language with no timestamp; type is Undefined.
    ''' </summary>
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type and skill; state defaults to Initialized and language to Nothing.
    ''' </summary>
    Public Overloads Function Transferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function Transferred(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only, with both enum slots at their defaults and the full range.
    ''' </summary>
    Public Overloads Function Transferred(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Same as the full-filter form above, except the caller supplies the upper bound while lower
    ''' stays 0. For example, upper 100 gives a range of 0 to 100. Neither Transferred overload in
    ''' this region that takes a bound accepts a lower value.
    ''' </summary>
    Public Overloads Function Transferred(ByVal timeStamp As TimeStamp, ByVal conversationState As VellaTo.GeneralEnums.ConversationState, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return getTransferred(timeStamp, conversationState, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Upper-only form with every filter defaulted. Transferred(15) sends (Nothing, Initialized,
    ''' Undefined, Nothing, Nothing, 0, 15), and passing Integer.MaxValue reproduces the
    ''' parameterless Transferred().
    ''' </summary>
    Public Overloads Function Transferred(ByVal upper As Integer) As Integer
        Return getTransferred(Nothing, GeneralEnums.ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
#End Region

End Class
